' Three user controls show statistics for one portal section type. The first binds a data grid of
' child types with new, off, internal and external counts. The other two draw monthly bar charts,
' one of submissions and one of requests. On Init, each control takes a utilities object and a
' data hub from the portal settings, or creates and stores them. A caller then runs a Load method
' with either a config section ID, which is looked up to find the section type, or a section type
' value given directly. The section type decides the title and whether statistics are recorded at
' all; if not, the method returns False before any data is fetched.
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support
Imports PriteLix.Support.DBConvertNulls

Namespace beldaVan.Control
    ''' <summary>
    ''' Grid of a section's child types, one row per type, with counts filled in for each row as it
    ''' binds. LoadTable must run before the grid binds, so that currentEnum and bObeyIgnore are set
    ''' when sectionGrid_ItemDataBound reads them.
    ''' </summary>
    Public Class SectionTableControl
        Inherits System.Web.UI.UserControl
        ''' <summary>
        ''' Section type value that every row in ItemDataBound uses to pick the section whose counts
        ''' are read; both LoadTable overloads set it.
        ''' </summary>
        Public currentEnum As Integer
        ''' <summary>
        ''' Passed to GetSectionCount for each row; set from the ObeyIgnore argument of LoadTable.
        ''' </summary>
        Public bObeyIgnore As Boolean
        ''' <summary>
        ''' Set True by any Load call; Page_Load reads it to decide whether to hide the control on a
        ''' first request.
        ''' </summary>
        Dim HasLoaded As Boolean
        Dim objUtils As DBConvertNulls
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub
        ''' <summary>
        ''' Read from the request's Items when the control is constructed, so the portal settings
        ''' must already be in HttpContext.Current.Items at that point.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = System.Web.HttpContext.Current.Items("PortalSettings")

        ''' <summary>
        ''' Config section ID last passed to the ID-based LoadTable, kept in view state so it
        ''' survives postbacks.
        ''' </summary>
        Public Property CurItem() As Integer
            Get
                ' The key is prefixed with UniqueID so that several instances on one page keep
                ' separate values.
                Return ViewState(Me.UniqueID & "_CurItem")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_CurItem") = Value
            End Set
        End Property
        ''' <summary>
        ''' Sort string kept in view state under a key unique to this instance, in the same way as
        ''' CurItem.
        ''' </summary>
        Public Property CurSort() As String
            Get
                Return ViewState(Me.UniqueID & "_CurSort")
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID & "_CurSort") = Value
            End Set
        End Property

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            ' Runs during Init so the shared objects exist before Page_Load and before any Load
            ' call from the parent.
            Me.SetObjects()
        End Sub

#End Region
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' For each of Utilities and Hub, ReadObject is tried first under a fixed key in the portal
        ''' settings. Only when it returns False is a new object built from the request's connection
        ''' string and passed to SetObject, whose return value is kept.
        ''' </summary>
        Private Sub SetObjects()
            ' Guard so that repeated calls on one control instance do nothing.
            If Not _IsLoaded Then
                _IsLoaded = True
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server), 0)
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
                ' Creates a bare grid when the markup supplied none, so later calls on sectionGrid
                ' do not hit Nothing.
                If (sectionGrid Is Nothing) Then sectionGrid = New DataGrid
            End If
        End Sub

        ''' <summary>
        ''' On a first request, ScanExistingImages is given the child controls, and the whole
        ''' control is then hidden unless a Load method has already run. The parent page's Load
        ''' fires before this child's Load, so a LoadTable call made from the page's Page_Load
        ''' arrives in time. On postback nothing is changed here.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsPostBack Then
                objPageUtils.ScanExistingImages(Controls)
                If HasLoaded = False Then
                    sectionGrid.Visible = False
                    Me.Visible = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Looks up a config section by ID and binds its child types to the grid. It returns True
        ''' only when the grid was bound with at least one row; ID 0, no config row, an empty
        ''' dataset or an exception all give False. DefineDS and Title are ByRef, so the caller gets
        ''' the dataset and the section title back.
        ''' </summary>
        Public Function LoadTable(ByVal TheID As Integer, Optional ByRef DefineDS As DataSet = Nothing, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Dim qResults As System.Data.SqlClient.SqlDataReader = Nothing
            Try
                HasLoaded = True
                ' Stored before the lookup, so CurItem holds the ID even when nothing is found.
                Me.CurItem = TheID
                Me.bObeyIgnore = ObeyIgnore
                ' ID 0 means no section; the grid is hidden without touching the database.
                If Not TheID = 0 Then

                    '
                    ' Retrieve Child and add into datagrid.
                    '

                    qResults = objHub.Config.GetSingleConfigSections(TheID)
                    ' Only the first row of the reader is used.
                    If (Not qResults Is Nothing) AndAlso qResults.Read Then
                        ' The section type picked here is the one ItemDataBound later uses for
                        ' every row's counts.
                        currentEnum = qResults("EnumValue")
                        Title = Me._portalSettings.SectionTypes.Section(currentEnum).Title
                        ' When the section type does not record statistics, the method leaves
                        ' early with False and does not change the grid's visibility. In edit mode
                        ' the title gains a marker, so a type titled News becomes News(not
                        ' recorded). The Finally block still closes the reader.
                        If Me._portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                            If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                            Return False
                        End If
                        ' The child global types of this section's GlobalType for the current
                        ' portal become the grid rows, and DefineDS passes them back to the
                        ' caller.
                        DefineDS = objHub.GlobalType.GetChildGlobalTypesDS(qResults("GlobalType"), Me._portalSettings.IDPortal, True, True)
                        ' Binds only when the first table has rows; a null dataset, no tables or
                        ' zero rows all hide the grid.
                        If (Not DefineDS Is Nothing) AndAlso (DefineDS.Tables.Count > 0) AndAlso (DefineDS.Tables(0).Rows.Count > 0) Then
                            sectionGrid.DataSource = DefineDS
                            ' DataBind raises ItemDataBound for each row, which reads currentEnum
                            ' and bObeyIgnore; both are already set above.
                            sectionGrid.DataBind()
                            sectionGrid.Visible = True
                            retBol = True
                        Else
                            sectionGrid.Visible = False
                            retBol = False
                        End If
                    Else
                        sectionGrid.Visible = False
                        retBol = False
                    End If
                    ' Closed here on the normal path. Finally closes it again only if it is still
                    ' open, which covers the early return and exceptions.
                    If Not qResults Is Nothing Then qResults.Close()
                Else
                    sectionGrid.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ' Errors are published with request details rather than rethrown. The method then
                ' returns whatever retBol held, which is False unless binding had already
                ' finished.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            Finally
                If Not qResults Is Nothing AndAlso Not qResults.IsClosed Then qResults.Close()
            End Try

            Return retBol
        End Function

        ''' <summary>
        ''' Same grid binding as the ID-based overload, but the caller supplies the dataset and the
        ''' section type. No database lookup is made, and CurItem is left as it was.
        ''' </summary>
        Public Function LoadTable(ByVal DefineDS As DataSet, ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Try
                HasLoaded = True
                Me.bObeyIgnore = ObeyIgnore
                Me.currentEnum = enumID
                Title = Me._portalSettings.SectionTypes.Section(currentEnum).Title
                ' Same early exit as the other overload: with statistics off it returns False
                ' without binding, and only marks the title in edit mode.
                If Me._portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                    If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                    Return False
                End If
                If (Not DefineDS Is Nothing) AndAlso (DefineDS.Tables.Count > 0) AndAlso (DefineDS.Tables(0).Rows.Count > 0) Then
                    sectionGrid.DataSource = DefineDS
                    sectionGrid.DataBind()
                    sectionGrid.Visible = True
                    retBol = True
                Else
                    sectionGrid.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try

            Return retBol
        End Function

        ''' <summary>
        ''' Fills each data row as the grid binds; header, footer and other row types are skipped.
        ''' Each row gets hover script that switches to the SelectColor class and back to the normal
        ''' or alternating row class. Its four count labels come from GetSectionCount on the current
        ''' section type.
        ''' </summary>
        Private Sub sectionGrid_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles sectionGrid.ItemDataBound
            Try
                ' Output counters that GetSectionCount fills; they start at zero for each row.
                Dim newItems, offItems, exClick, inClick As Integer
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim sTitle As System.Web.UI.WebControls.Label = CType(e.Item.FindControl("sTitle"), System.Web.UI.WebControls.Label)
                    Dim sNew As System.Web.UI.WebControls.Label = CType(e.Item.FindControl("sNew"), System.Web.UI.WebControls.Label)
                    Dim sOff As System.Web.UI.WebControls.Label = CType(e.Item.FindControl("sOff"), System.Web.UI.WebControls.Label)
                    Dim sInt As System.Web.UI.WebControls.Label = CType(e.Item.FindControl("sInt"), System.Web.UI.WebControls.Label)
                    Dim sExt As System.Web.UI.WebControls.Label = CType(e.Item.FindControl("sExt"), System.Web.UI.WebControls.Label)
                    e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")
                    ' Mouseout must restore the class that matches the row type, or alternating
                    ' rows would take the wrong style after a hover.
                    If e.Item.ItemType = ListItemType.Item Then
                        e.Item.Attributes.Add("onmouseout", "this.className='" & sectionGrid.ItemStyle.CssClass.ToString & "'")
                    Else
                        e.Item.Attributes.Add("onmouseout", "this.className='" & sectionGrid.AlternatingItemStyle.CssClass.ToString & "'")
                    End If

                    ' An aNumber of -1 marks the row that covers every type, so its title is fixed
                    ' text instead of the row's Title column.
                    If objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "aNumber"), DBDataTypes.DBInteger) = -1 Then
                        sTitle.Text = "All Types"
                    Else
                        sTitle.Text = DataBinder.Eval(e.Item.DataItem, "Title")
                    End If
                    Dim okV As beldaVan.Data.Section = _portalSettings.SectionTypes.Section(currentEnum)
                    Dim itmID As Integer = objUtils.CDBNull(DataBinder.Eval(e.Item.DataItem, "aNumber"), DBDataTypes.DBInteger)
                    Dim boMulti As Boolean = False
                    ' Arguments are matched by position: the fourth and fifth fill inClick and
                    ' exClick, which feed sInt and sExt below.
                    okV.GetSectionCount(itmID, newItems, offItems, inClick, exClick, boMulti, bObeyIgnore)
                    ' Each count goes through CDBNull as an integer before it becomes label text.
                    sNew.Text = objUtils.CDBNull(newItems, DBDataTypes.DBInteger)
                    sOff.Text = objUtils.CDBNull(offItems, DBDataTypes.DBInteger)

                    sInt.Text = objUtils.CDBNull(inClick, DBDataTypes.DBInteger)
                    sExt.Text = objUtils.CDBNull(exClick, DBDataTypes.DBInteger)
                End If
            Catch ex As Exception
                ' A failing row is published and skipped, so the rest of the grid still binds.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Bar chart of a section type's submissions per month. It follows the same Init, Load and
    ''' visibility pattern as SectionTableControl, with gcControl in place of the grid.
    ''' </summary>
    Public Class SectionSubmitControl
        Inherits System.Web.UI.UserControl
        ''' <summary>
        ''' Chart control from the markup; SetObjects creates a plain one if the markup declared
        ''' none.
        ''' </summary>
        Protected WithEvents gcControl As BrivaVan.Control.GraphControl
        Public currentEnum As Integer
        Dim HasLoaded As Boolean
        Dim objUtils As DBConvertNulls
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub
        Private _portalSettings As beldaVan.Settings.PortalSettings = System.Web.HttpContext.Current.Items("PortalSettings")

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            Me.SetObjects()
        End Sub

#End Region
        Private _IsLoaded As Boolean = False
        ''' <summary>
        ''' Same lookup-or-create of the shared Utilities and Hub as in SectionTableControl, plus
        ''' the chart fallback.
        ''' </summary>
        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server), 0)
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
                If (gcControl Is Nothing) Then gcControl = New BrivaVan.Control.GraphControl
            End If
        End Sub

        ''' <summary>
        ''' Hides the chart and the control on a first request unless LoadRequest or LoadEnum ran
        ''' earlier, for example from the parent page's Load.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsPostBack Then
                objPageUtils.ScanExistingImages(Controls)
                If HasLoaded = False Then
                    gcControl.Visible = False
                    Me.Visible = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Finds the section type from a config section ID and charts its monthly submissions. It
        ''' returns True only when BuildPreDateDS reports success and the chart is loaded. ID 0, a
        ''' missing config row, statistics turned off or an exception all give False.
        ''' </summary>
        Public Function LoadRequest(ByVal TheID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Dim qResults As System.Data.SqlClient.SqlDataReader = Nothing
            Try

                ' Starts as Nothing; BuildPreDateDS receives it and is the only step that can
                ' supply the chart data.
                Dim DefineDS As DataSet
                HasLoaded = True
                If Not TheID = 0 Then

                    qResults = objHub.Config.GetSingleConfigSections(TheID)
                    If (Not qResults Is Nothing) AndAlso qResults.Read Then
                        currentEnum = qResults("EnumValue")
                        ' The suffix turns a type titled News into News Submissions by Month,
                        ' which is also the chart title.
                        Title = _portalSettings.SectionTypes.Section(currentEnum).Title & " Submissions by Month"
                        ' The early exit leaves the chart's visibility unchanged; Finally closes
                        ' the reader.
                        If _portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                            If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                            Return False
                        End If

                        ' False as the third argument selects submissions. SectionRequestControl
                        ' passes True here and otherwise matches this code.
                        If objPageUtils.BuildPreDateDS(DefineDS, currentEnum, False, ObeyIgnore) = True Then
                            gcControl.LoadGraph(DefineDS, Infragistics.UltraChart.Shared.Styles.ChartType.BarChart, Title, "")
                            gcControl.Visible = True
                            retBol = True
                        Else
                            gcControl.Visible = False
                            retBol = False
                        End If
                    Else
                        gcControl.Visible = False
                        retBol = False
                    End If
                    If Not qResults Is Nothing Then qResults.Close()
                Else
                    gcControl.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            Finally
                ' Closes the reader if an early return or an exception skipped the close above.
                If Not qResults Is Nothing AndAlso Not qResults.IsClosed Then qResults.Close()
            End Try

            Return retBol
        End Function

        ''' <summary>
        ''' Charts monthly submissions for a section type given directly, skipping the config
        ''' lookup. The return value follows the same rules as LoadRequest.
        ''' </summary>
        Public Function LoadEnum(ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Try
                Dim DefineDS As DataSet
                HasLoaded = True
                Me.currentEnum = enumID
                Title = _portalSettings.SectionTypes.Section(currentEnum).Title & " Submissions by Month"
                If _portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                    If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                    Return False
                End If

                If objPageUtils.BuildPreDateDS(DefineDS, currentEnum, False, ObeyIgnore) = True Then
                    gcControl.LoadGraph(DefineDS, Infragistics.UltraChart.Shared.Styles.ChartType.BarChart, Title, "")
                    gcControl.Visible = True
                    retBol = True
                Else
                    gcControl.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try

            Return retBol
        End Function

    End Class

    ''' <summary>
    ''' Bar chart of a section type's requests per month. It is built like SectionSubmitControl, but
    ''' passes True to BuildPreDateDS and uses a different title suffix.
    ''' </summary>
    Public Class SectionRequestControl
        Inherits System.Web.UI.UserControl
        Protected WithEvents gcControl As BrivaVan.Control.GraphControl
        Public currentEnum As Integer
        Dim HasLoaded As Boolean
        Dim objUtils As DBConvertNulls
        Dim objPageUtils As beldaVan.Support.Utilities
        Dim objHub As BrivaVan.Data.Hub
        Private _portalSettings As beldaVan.Settings.PortalSettings = System.Web.HttpContext.Current.Items("PortalSettings")

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            Me.SetObjects()
        End Sub

#End Region
        Private _IsLoaded As Boolean = False
        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True
                If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Context.Request, Me.Context.Application, Me.Context.Server), 0)
                If Not _portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), objHub, 0) Then objHub = _portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(Me.Context.Items("connectionString")), 0)
                If (gcControl Is Nothing) Then gcControl = New BrivaVan.Control.GraphControl
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not Page.IsPostBack Then
                objPageUtils.ScanExistingImages(Controls)
                If HasLoaded = False Then
                    gcControl.Visible = False
                    Me.Visible = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' Resolves the section type from a config section ID and charts its monthly requests. It
        ''' returns False for ID 0, no config row, unrecorded statistics, a failed build or an
        ''' exception.
        ''' </summary>
        Public Function LoadRequest(ByVal TheID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Dim qResults As System.Data.SqlClient.SqlDataReader = Nothing
            Try

                Dim DefineDS As DataSet
                HasLoaded = True
                If Not TheID = 0 Then

                    qResults = objHub.Config.GetSingleConfigSections(TheID)
                    If (Not qResults Is Nothing) AndAlso qResults.Read Then
                        currentEnum = qResults("EnumValue")
                        ' A type titled News gives the chart title News Requests by Month, or News
                        ' Requests by Month(not recorded) when statistics are off and the page is
                        ' in edit mode.
                        Title = _portalSettings.SectionTypes.Section(currentEnum).Title & " Requests by Month"
                        If _portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                            If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                            Return False
                        End If

                        ' True as the third argument selects request data rather than submissions.
                        If objPageUtils.BuildPreDateDS(DefineDS, currentEnum, True, ObeyIgnore) = True Then
                            gcControl.LoadGraph(DefineDS, Infragistics.UltraChart.Shared.Styles.ChartType.BarChart, Title, "")
                            gcControl.Visible = True
                            retBol = True
                        Else
                            gcControl.Visible = False
                            retBol = False
                        End If
                    Else
                        gcControl.Visible = False
                        retBol = False
                    End If
                    If Not qResults Is Nothing Then qResults.Close()
                Else
                    gcControl.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            Finally
                If Not qResults Is Nothing AndAlso Not qResults.IsClosed Then qResults.Close()
            End Try

            Return retBol
        End Function
        ''' <summary>
        ''' Same as LoadRequest, but the section type is supplied directly, so no reader is opened.
        ''' </summary>
        Public Function LoadEnum(ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean

            Dim retBol As Boolean = False

            Try
                HasLoaded = True
                Me.currentEnum = enumID
                Title = _portalSettings.SectionTypes.Section(currentEnum).Title & " Requests by Month"
                If _portalSettings.SectionTypes.Section(currentEnum).RecordStats = False Then
                    If _portalSettings.EditMode(Me, False) Then Title = Title & "(not recorded)"
                    Return False
                End If
                ' Declared after the early exit, since it is only needed once statistics are known
                ' to be recorded.
                Dim DefineDS As DataSet
                If objPageUtils.BuildPreDateDS(DefineDS, currentEnum, True, ObeyIgnore) = True Then
                    gcControl.LoadGraph(DefineDS, Infragistics.UltraChart.Shared.Styles.ChartType.BarChart, Title, "")
                    gcControl.Visible = True
                    retBol = True
                Else
                    gcControl.Visible = False
                    retBol = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try

            Return retBol
        End Function

    End Class

End Namespace
