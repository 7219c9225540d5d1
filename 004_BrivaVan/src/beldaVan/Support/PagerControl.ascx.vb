' A web user control that pages through the rows of a DataView one record at a time. SetPager
' finds the rows before and after the current record's key, points the previous and next image
' buttons at their keys and target URLs, and shows the position out of the total. When a button is
' clicked, Button_Click raises Navigate so the host page can supply a URL and an access decision,
' and then redirects. The current key can be cached per customer under a pager key, so a later
' call without an ID returns to it.
Imports PriteLix.Support
Imports System.Web.UI
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.WebControls
Imports System.Web
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Core.Support
Imports beldaVan.Security
Imports beldaVan.Settings

Namespace beldaVan.Support
    Public Class PagerControl
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' ID is the clicked row's key; a handler may set NavigateTo to replace the button's URL
        ''' and set Go to allow or stop the redirect.
        ''' </summary>
        Event Navigate(ByVal ID As Integer, ByRef NavigateTo As String, ByRef Go As beldaVan.Security.AccessScan)
        ''' <summary>
        ''' Set by SetPager so that Page_Load does not hide a pager that was filled before this
        ''' control's Load.
        ''' </summary>
        Private _hasLoaded As Boolean
        Private objUtils As DBConvertNulls
        Private objPageUtils As Utilities
        Private _portalSettings As PortalSettings

        Sub New()
            MyBase.New()
            ' Taken from the request's Items when the control is built; Page_Init and SetPager
            ' both rely on it being present.
            _portalSettings = HttpContext.Current.Items("PortalSettings")
        End Sub

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

#End Region


#Region "Control Declarations"

        Protected WithEvents curPage As System.Web.UI.WebControls.Label
        Protected WithEvents totPage As System.Web.UI.WebControls.Label
        Protected WithEvents prevButton As System.Web.UI.WebControls.ImageButton

        Protected WithEvents nextButton As System.Web.UI.WebControls.ImageButton

        Protected WithEvents PagerOptions As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents pageInfo As System.Web.UI.HtmlControls.HtmlTableCell

#End Region

#Region "Common Utilities"

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()

            ' Reuses the Utilities object kept in portal settings under "System.Utilities", and
            ' creates and stores one only when none is found.
            If Not _portalSettings.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then _
                objPageUtils = _portalSettings.SetObject("System.Utilities", New Utilities(Me.Context.Items("connectionString"), Me.Context, Me.Request, Application, Server), 0)

        End Sub
#End Region

#Region "Helper Functions"
        Function SetPager(ByRef aDV As DataView, Optional ByVal CurrentID As Integer = -1, Optional ByVal PrimaryField As String = "", Optional ByVal PagerKey As String = "", Optional ByVal AutoReturn As Boolean = True, Optional ByVal BaseURL As String = "", Optional ByVal AppendID2Base As Boolean = True) As Boolean
            Try
                _hasLoaded = True
                ' Both buttons start as disabled "off" images, so a button with no neighbouring
                ' row stays disabled.
                If Not prevButton Is Nothing Then
                    prevButton.ImageUrl = objPageUtils.BuildImagePath("pager/prevOff.gif", False, NothingTypes.NoValue, False, "")
                    prevButton.Enabled = False
                End If
                If Not nextButton Is Nothing Then
                    nextButton.ImageUrl = objPageUtils.BuildImagePath("pager/nextOff.gif", False, NothingTypes.NoValue, False, "")
                    nextButton.Enabled = False
                End If
                curPage.Text = "0"
                totPage.Text = aDV.Count
                ' With no current ID and AutoReturn on, the last key stored for this pager and
                ' customer is read back from the cache.
                If PagerKey.Length > 0 And AutoReturn And CurrentID <= 0 Then objPageUtils.ReadAnyCache("PAGE:" & PagerKey & ":" & _portalSettings.CurrentUser.CustomerID, CurrentID, 45)
                ' With no key column given, the first column of the table is used.
                If PrimaryField.Length = 0 Then PrimaryField = aDV.Table.Columns(0).ColumnName
                Dim counter As Integer = 0
                Dim FoundPrev As Boolean = False, FoundNext As Boolean = False, RecFound As Boolean = False
                Dim aDRV As DataRowView
                ' Each row before the match overwrites the previous target, so it ends as the
                ' immediate predecessor. The first row after the match becomes next, and the loop
                ' stops. For keys 5, 8, 12, 20 and CurrentID 12, previous goes to 8, the page
                ' shows 3 and next goes to 20. With CurrentID 0 or less, the first row becomes
                ' next at once.
                For Each aDRV In aDV
                    counter += 1
                    If aDRV.Item(PrimaryField) <> CurrentID Then
                        If Not RecFound And CurrentID > 0 Then
                            FoundPrev = True
                            prevButton.ImageUrl = objPageUtils.BuildImagePath("pager/prevOn.gif", False, NothingTypes.NoValue, False, "")
                            prevButton.CommandName = aDRV.Item(PrimaryField)
                            prevButton.CommandArgument = BaseURL
                            ' For example, BaseURL "item.aspx?id=" and key 8 give
                            ' "item.aspx?id=8"; otherwise the bare BaseURL is used.
                            If AppendID2Base And BaseURL.Length > 0 Then prevButton.CommandArgument = BaseURL & aDRV.Item(PrimaryField)
                            prevButton.Enabled = True
                        ElseIf RecFound Or CurrentID <= 0 Then
                            FoundNext = True
                            nextButton.ImageUrl = objPageUtils.BuildImagePath("pager/nextOn.gif", False, NothingTypes.NoValue, False, "")
                            nextButton.CommandName = aDRV.Item(PrimaryField)

                            nextButton.CommandArgument = BaseURL
                            If AppendID2Base And BaseURL.Length > 0 Then nextButton.CommandArgument = BaseURL & aDRV.Item(PrimaryField)

                            nextButton.Enabled = True
                        End If
                    Else
                        curPage.Text = counter
                        ' Stores the matched key so that a later call with AutoReturn can restore
                        ' this position.
                        If PagerKey.Length > 0 Then objPageUtils.StoreAnyCache("PAGE:" & PagerKey & ":" & _portalSettings.CurrentUser.CustomerID, CInt(aDRV.Item(PrimaryField)), 45, True)
                        RecFound = True
                    End If
                    If FoundNext Then
                        Exit For
                    End If
                Next
                ' The "page X of Y" cell is shown only when a current record was asked for.
                If CurrentID <= 0 Then
                    pageInfo.Visible = False
                Else
                    pageInfo.Visible = True
                End If
                PagerOptions.Visible = True
                Return True
            Catch ex As Exception
                ' On any error the pager is hidden and the function returns its default of False.
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
                PagerOptions.Visible = False
            End Try
        End Function
        Function SetPager(ByRef aDS As DataSet, Optional ByVal CurrentID As Integer = -1, Optional ByVal PrimaryField As String = "", Optional ByVal PagerKey As String = "", Optional ByVal AutoReturn As Boolean = True, Optional ByVal BaseURL As String = "", Optional ByVal AppendID2Base As Boolean = True) As Boolean
            Try
                ' Only the first table of the DataSet is paged.
                Dim objDV As New DataView(aDS.Tables(0))
                Return SetPager(objDV, CurrentID, PrimaryField, PagerKey, AutoReturn, BaseURL, AppendID2Base)
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
                PagerOptions.Visible = False
            End Try
        End Function

        Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles nextButton.Click, prevButton.Click
            Try
                Dim NavigateTo As String = ""
                Dim Go As beldaVan.Security.AccessScan = beldaVan.Security.AccessScan.NotForUse
                ' Only a numeric CommandName raises Navigate, which is the row key that SetPager
                ' stored.
                If IsNumeric(sender.CommandName) Then
                    RaiseEvent Navigate(CInt(sender.CommandName), NavigateTo, Go)
                End If

                ' Go starts as NotForUse, so the redirect goes ahead unless a handler sets some
                ' other value. A URL from the handler takes precedence over the button's
                ' CommandArgument.
                Select Case Go
                    Case beldaVan.Security.AccessScan.NotForUse, beldaVan.Security.AccessScan.Allow
                        If NavigateTo.Length = 0 Then NavigateTo = sender.CommandArgument
                        If NavigateTo.Length > 0 Then Response.Redirect(NavigateTo)
                End Select
            Catch ex As System.Exception
                ' Response.Redirect ends the request with a ThreadAbortException, so that
                ' exception is not published.
                If Not ex.GetType Is GetType(System.Threading.ThreadAbortException) Then ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Sub
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' On a first request where SetPager was not called, the empty pager stays hidden.
            If Not Page.IsPostBack And Not _hasLoaded Then
                PagerOptions.Visible = False
            End If

        End Sub


#End Region

    End Class
End Namespace
