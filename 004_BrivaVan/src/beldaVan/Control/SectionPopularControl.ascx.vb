' Shows a grid of the most popular items of one section type, with hit counts, item links and, in
' edit mode, a checkbox per row that marks an item as ignored. At Init, SetObjects gets the shared
' Utilities and Hub objects from the portal settings, creating each only when none is stored under
' its key. A caller must run one of the LoadTable overloads before Load; otherwise Page_Load hides
' the whole control on the first request. LoadTable gets or accepts the popular rows, loads the
' section's ignore list into dvSection and then binds the grid. ItemDataBound fills each row from
' that list, and Check_Ignore writes the checkbox change back before reloading from currentID.
Imports System.ComponentModel
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Support
Imports beldaVan.Data
Imports beldaVan.Security
Imports beldaVan.Settings
Imports PriteLix
Imports PriteLix.Support
Imports EeekSoft.Web
Imports AspNetMenu
Imports Infragistics.WebUI.UltraWebChart
Imports Infragistics.WebUI.UltraWebNavigator
Imports BrivaVan.Data
Imports BrivaVan

Namespace beldaVan.Control

Public Class SectionPopularControl
    Inherits System.Web.UI.UserControl

    Protected WithEvents sectionGrid As DataGrid

    ''' <summary>
    ''' Ignore list for the current section type, built by LoadTable just before binding and
    ''' filtered row by row in ItemDataBound; while it is Nothing, edit-mode checkboxes are shown
    ''' but never set.
    ''' </summary>
    Dim dvSection As DataView

#Region "vars"
    ''' <summary>
    ''' Set only by the LoadTable overloads and not kept in ViewState, so it reflects calls made
    ''' during the current request only.
    ''' </summary>
    Private HasLoaded As Boolean
    Private bObeyIgnore As Boolean

    Private objUtils As DBConvertNulls
    Private objPageUtils As beldaVan.Support.Utilities

    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Read from the request's Items when the control is constructed, so the portal settings must
    ''' already be stored there by then.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)
    Private _IsLoaded As Boolean = False


#End Region

#Region "props"
    ''' <summary>
    ''' Kept in ViewState under the control's UniqueID so Check_Ignore can reload the same section
    ''' after a postback; CInt turns a missing entry into 0, which LoadTable treats as nothing to
    ''' show.
    ''' </summary>
    Public Property currentID() As Integer
        Get
            'check the view state for the section data
            Return CInt(ViewState(Me.UniqueID & "_currentID"))
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_currentID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Like currentID, reads as 0 until a LoadTable call has stored a section type.
    ''' </summary>
    Public Property currentEnum() As Integer
        Get
            'check the view state for the section data
            Return CInt(ViewState(Me.UniqueID & "_currentEnum"))
        End Get
        Set(ByVal Value As Integer)
            ViewState(Me.UniqueID & "_currentEnum") = Value
        End Set
    End Property

#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
        ' Running at Init means objPageUtils and objHub exist before Load and before a parent page
        ' calls LoadTable.
        SetObjects()
    End Sub

#End Region

#Region "   Methods"
    Private Sub SetObjects()
        ' The flag makes any later call a no-op, so the objects are looked up only once per
        ' control instance.
        If _IsLoaded = False Then
            _IsLoaded = True

            ' When ReadObject finds nothing under the key, a new instance is built from the
            ' connection string in Context.Items, and the object returned by SetObject is the one
            ' used.
            If Not Me._portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), Me.objPageUtils, 0) Then
                Me.objPageUtils = CType(Me._portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0), beldaVan.Support.Utilities)
            End If

            If Not Me._portalSettings.ReadObject("System.Hub", GetType(BrivaVan.Data.Hub), Me.objHub, 0) Then
                Me.objHub = CType(Me._portalSettings.SetObject("System.Hub", New BrivaVan.Data.Hub(CType(Context.Items("connectionString"), String)), 0), BrivaVan.Data.Hub)
            End If

            ' Guards later property access when no grid came from the markup; a grid created here
            ' is not added to Controls, so it is not rendered.
            If sectionGrid Is Nothing Then
                sectionGrid = New DataGrid
            End If


        End If
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            Me.objPageUtils.ScanExistingImages(Controls)

            ' On the first request, hides the control when no LoadTable call ran earlier in this
            ' request; on postbacks visibility comes back from ViewState.
            If HasLoaded = False Then
                Me.sectionGrid.Visible = False
                Me.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the section record for TheID to get its type, then binds the type's popular rows.
    ''' Returns True only when rows were bound. Title comes back ByRef as the type's title, with
    ''' "(not recorded)" added in edit mode when the type does not record stats. Exceptions are
    ''' published and give False.
    ''' </summary>
    Public Function LoadTable(ByVal TheID As Integer, Optional ByRef DefineDS As DataSet = Nothing, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
        'this function will also return the title of the thing being displayed
        Dim tmpBool As Boolean = False
        Dim objDR As SqlDataReader = Nothing

        Try
            'grab the ID of the thing we want to display, and the enum value as well

            'set the current ID to the article passed into the control
            currentID = TheID
            ' Set before the zero check, so even a TheID of 0 keeps the control visible, with only
            ' the grid hidden.
            HasLoaded = True

            bObeyIgnore = ObeyIgnore

            'execute the stored procedure
            If Not TheID = 0 Then
                objDR = objHub.Config.GetSingleConfigSections(TheID)
                ' The inner Finally closes the reader on every path, including the early Return
                ' False below and any exception.
                Try

                'Read contents of the datareader returned by the SP
                If Not objDR Is Nothing AndAlso objDR.Read Then
                    currentEnum = CType(objDR("EnumValue"), Integer)
                    Title = Me._portalSettings.SectionTypes.Section(currentEnum).Title

                    If Not Me._portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
                        If _portalSettings.EditMode(Me, False) Then
                            Title &= "(not recorded)"
                        End If
                        Return False
                    End If

                    DefineDS = Me._portalSettings.SectionTypes.Section(currentEnum).GetSectionPopular(Me.sectionGrid.PageSize, True, ObeyIgnore)

                    If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then

                        ' The ignore list is loaded before DataBind because ItemDataBound reads
                        ' dvSection while each row is bound.
                        Dim dsSection As DataSet = Me.objHub.Stat.GetSectionIgnoreDS(currentEnum, False)
                        dvSection = New DataView(dsSection.Tables(0))

                        Me.sectionGrid.DataSource = DefineDS
                        Me.sectionGrid.DataBind()

                        Me.sectionGrid.Visible = True
                        tmpBool = True
                    Else
                        Me.sectionGrid.Visible = False
                        tmpBool = False
                    End If
                Else
                    Me.sectionGrid.Visible = False
                    tmpBool = False
                End If

                Finally
                If Not objDR Is Nothing Then
                    objDR.Close()
                End If
                End Try
            Else
                Me.sectionGrid.Visible = False
                tmpBool = False
            End If
        Catch ex As Exception
            'Pass the current page instance to use when adding additional information
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
        Return tmpBool
    End Function

    ''' <summary>
    ''' For callers that already hold the popular rows; same rules as the other overload, but
    ''' currentID is left unchanged, so a later Check_Ignore reloads with whatever ID ViewState
    ''' holds (0 hides the grid).
    ''' </summary>
    Public Function LoadTable(ByVal DefineDS As DataSet, ByVal enumID As Integer, Optional ByRef Title As String = "", Optional ByVal ObeyIgnore As Boolean = True) As Boolean
        Dim tmpBool As Boolean = False

        Try
            HasLoaded = True
            currentEnum = enumID
            bObeyIgnore = ObeyIgnore
            Title = Me._portalSettings.SectionTypes.Section(currentEnum).Title
            If Not Me._portalSettings.SectionTypes.Section(currentEnum).RecordStats Then
                If _portalSettings.EditMode(Me, False) Then
                    Title &= "(not recorded)"
                End If
                Return False
            End If

            If Not DefineDS Is Nothing AndAlso DefineDS.Tables.Count > 0 AndAlso DefineDS.Tables(0).Rows.Count > 0 Then
                Dim dsSection As DataSet = Me.objHub.Stat.GetSectionIgnoreDS(currentEnum, False)
                dvSection = New DataView(dsSection.Tables(0))

                Me.sectionGrid.DataSource = DefineDS
                Me.sectionGrid.DataBind()
                Me.sectionGrid.Visible = True
                tmpBool = True
            Else
                Me.sectionGrid.Visible = False
                tmpBool = False
            End If
        Catch ex As Exception
            'Pass the current page instance to use when adding additional information
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try

        Return tmpBool
    End Function

    Private Sub sectionGrid_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles sectionGrid.ItemDataBound
        Try
            ' Header, footer and other non-data rows are skipped.
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim mCheck As CheckBox = CType(e.Item.FindControl("sCheck"), CheckBox)
                Dim mTitle As HyperLink = CType(e.Item.FindControl("sTitle"), HyperLink)
                Dim editLink As HyperLink = CType(e.Item.FindControl("editLink"), HyperLink)
                Dim mCount As Label = CType(e.Item.FindControl("sCount"), Label)

                ' Hover swaps in the highlight class; mouseout restores the row's own class, item
                ' or alternating.
                e.Item.Attributes.Add("onmouseover", "this.className='SelectColor'")

                If e.Item.ItemType = ListItemType.Item Then
                    e.Item.Attributes.Add("onmouseout", "this.className='" & Me.sectionGrid.ItemStyle.CssClass.ToString & "'")
                Else
                    e.Item.Attributes.Add("onmouseout", "this.className='" & Me.sectionGrid.AlternatingItemStyle.CssClass.ToString & "'")
                End If

                If Not mCheck Is Nothing Then
                    If Not Me._portalSettings.EditMode(Me, False) Then
                        mCheck.Visible = False
                    Else
                        mCheck.Visible = True

                        If Not dvSection Is Nothing Then
                            ' Filters the ignore list on the row's ID field; for an ID of 42 the
                            ' filter is "ItemID=42". A match means the item is ignored: the box is
                            ' checked and the tooltip holds that record's IDSectionIgnore. Without
                            ' a match, the tooltip holds the item ID. Check_Ignore reads the
                            ' tooltip back.
                            dvSection.RowFilter = "ItemID=" & DataBinder.Eval(e.Item.DataItem, Me._portalSettings.SectionTypes.Section(currentEnum).IDField)

                            If dvSection.Count > 0 Then
                                mCheck.Checked = True
                                mCheck.ToolTip = dvSection.Item(0).Item("IDSectionIgnore")
                            Else
                                mCheck.Checked = False
                                mCheck.ToolTip = DataBinder.Eval(e.Item.DataItem, Me._portalSettings.SectionTypes.Section(currentEnum).IDField)
                            End If

                            ' Leaves the shared view unfiltered once the row is done.
                            dvSection.RowFilter = ""
                        End If
                    End If
                End If

                If Not mTitle Is Nothing Then
                    mTitle.Text = DataBinder.Eval(e.Item.DataItem, Me._portalSettings.SectionTypes.Section(currentEnum).TitleField)
                    mTitle.NavigateUrl = (Me._portalSettings.SectionTypes.Section(currentEnum).PrintLink(CType(DataBinder.Eval(e.Item.DataItem, Me._portalSettings.SectionTypes.Section(currentEnum).IDField), Integer), -1, -1, False))
                End If

                If Not mCount Is Nothing Then
                    ' The popular rows must carry a "theTotal" column, or Eval throws and the
                    ' error is published.
                    mCount.Text = CType(DataBinder.Eval(e.Item.DataItem, "theTotal"), String)
                End If

                ' Only SYS users get an edit URL; for others the link keeps whatever its markup
                ' sets.
                If UserProfile.IsInRole("SYS") Then
                    'Check editLink
                    If Not editLink Is Nothing Then
                        ' BuildLink gets the type's edit page and a pair made of its Code and the
                        ' row ID; a code X and an ID of 42 give "X=42".
                        editLink.NavigateUrl = CType(objPageUtils.BuildLink(Me._portalSettings.SectionTypes.Section(currentEnum).EditLink, Me._portalSettings.SectionTypes.Section(currentEnum).Code & "=" & DataBinder.Eval(e.Item.DataItem, Me._portalSettings.SectionTypes.Section(currentEnum).IDField)), String)
                    End If
                End If
            End If
        Catch ex As Exception
            'Pass the current page instance to use when adding additional information
            ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
        End Try
    End Sub


    ''' <summary>
    ''' Checking adds an ignore record for the item ID that the tooltip held for an unchecked row.
    ''' Unchecking deletes the record whose IDSectionIgnore the tooltip held; ReturnInt is given -1
    ''' as its fallback.
    ''' </summary>
    Public Sub Check_Ignore(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mCheck As CheckBox = CType(sender, CheckBox)
        If mCheck.Checked Then
            objHub.Stat.AddSectionIgnore(_portalSettings.CurrentUser.UserID, Now, currentEnum, PortalSettings.ReturnInt(mCheck.ToolTip, -1), 1)
        Else
            objHub.Stat.DeleteSectionIgnore(PortalSettings.ReturnInt(mCheck.ToolTip, -1))
        End If

        ' Rebinding from currentID refreshes the rows and checkboxes after the change, always with
        ' ObeyIgnore True.
        Me.LoadTable(currentID, Nothing, "", True)
    End Sub
#End Region

End Class

End Namespace
