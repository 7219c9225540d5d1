Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan

Namespace beldaVan.Control

    ''' <summary>
    ''' Renders one search-result entry. SetSearch fills its labels and links, and ShowDetails and
    ''' SetUserIntro adjust the entry afterwards; all three go through controls that SetObjects
    ''' guarantees exist.
    ''' </summary>
    Public Class SearchControl
        Inherits UserControl

        Protected WithEvents searchNumber As Label
        Protected WithEvents Details As HtmlControls.HtmlContainerControl
        Protected WithEvents searchTitle As HyperLink
        Protected WithEvents searchDate As Label
        Protected WithEvents preUser As Label
        Protected WithEvents searchUser As HyperLink
        Protected WithEvents searchExpand As HyperLink
        Protected WithEvents searchOccur As Label
        Protected WithEvents searchRating As Label
        Protected WithEvents SearchBrief As Label
        Protected WithEvents rowDetail As HtmlControls.HtmlContainerControl

        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Read from HttpContext.Current.Items when the control is constructed, so "PortalSettings"
        ''' must already be stored for the current request before this control is created.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = HttpContext.Current.Items("PortalSettings")
        Dim designerPlaceholderDeclaration As Object

        ''' <summary>
        ''' Guard flag: SetObjects is called from Page_Init, Page_Load and SetSearch, but its body
        ''' runs only once per instance.
        ''' </summary>
        Private _IsLoaded As Boolean = False

#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub
        Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
            ' Running SetObjects at Init means objPageUtils and the fallback controls exist before
            ' Load or any early SetSearch call uses them.
            SetObjects()
        End Sub

#End Region

        Private Sub SetObjects()
            If Not _IsLoaded Then
                _IsLoaded = True

                With _portalSettings
                    ' When ReadObject returns False under key "System.Utilities", a new Utilities
                    ' is built from the request's connection string and context, and the value
                    ' returned by SetObject under the same key is kept in objPageUtils.
                    If .ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) = False Then
                        objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
                    End If
                End With

                'If yes, we dynamically create the different objects
                If searchNumber Is Nothing Then searchNumber = New Label()
                ' Fallback instances are created whenever the markup did not supply a control, so
                ' the property assignments in SetSearch do not hit Nothing.
                If searchTitle Is Nothing Then searchTitle = New HyperLink()
                If searchDate Is Nothing Then searchDate = New Label()
                If preUser Is Nothing Then preUser = New Label()
                If searchUser Is Nothing Then searchUser = New HyperLink()
                If searchExpand Is Nothing Then searchExpand = New HyperLink()
                If searchOccur Is Nothing Then searchOccur = New Label()
                If searchRating Is Nothing Then searchRating = New Label()
                If SearchBrief Is Nothing Then SearchBrief = New Label()
                ' The Details container defaults to an HtmlTable, and rowDetail defaults to an
                ' HtmlTableRow.
                If Details Is Nothing Then Details = New HtmlControls.HtmlTable()
                If rowDetail Is Nothing Then rowDetail = New HtmlControls.HtmlTableRow()

            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            SetObjects()


            ' Adding Scripting Support
            If Not Page.IsStartupScriptRegistered("flipDisplaySearchScript") Then
                Page.RegisterStartupScript("flipDisplaySearchScript", objPageUtils.Scripts.flipDisplay("search", "show details", "hide details", True))
            End If

            ' Put user code to initialize the page here
        End Sub

        Public Sub SetSearch(ByVal sPlacement As Integer, ByVal sTitle As String, ByVal sTitleLink As String, Optional ByVal sDate As String = "", Optional ByVal sUsername As String = "", Optional ByVal sUserLink As String = "", Optional ByVal sOccurence As Integer = -1, Optional ByVal sRating As String = "", Optional ByVal sBrief As String = "", Optional ByVal RateCount As Integer = -1)
            Try
                SetObjects()

                searchNumber.Text = CType(sPlacement, String)

                searchTitle.Text = HttpUtility.HtmlEncode(sTitle)
                searchTitle.NavigateUrl = sTitleLink

                searchDate.Text = sDate

                ' A username that is only whitespace trims to empty, which hides both the intro
                ' label and the user link.
                sUsername = sUsername.Trim
                If sUsername.Length = 0 Then
                    preUser.Visible = False
                    searchUser.Visible = False
                Else
                    preUser.Visible = True
                    searchUser.Visible = True
                    searchUser.Text = HttpUtility.HtmlEncode(sUsername)
                    searchUser.NavigateUrl = sUserLink
                End If

                ' For example, 3 gives "3 occurences found", 1 gives "1 occurence found", and 0 or
                ' the default -1 gives "No occurences".
                Select Case sOccurence
                    Case Is > 1
                        searchOccur.Text = CType(sOccurence, String) & " occurences found"
                    Case 1
                        searchOccur.Text = CType(sOccurence, String) & " occurence found"
                    Case Else
                        searchOccur.Text = "No occurences"
                End Select

                ' An empty rating leaves searchRating's text unchanged. Otherwise a RateCount of 0
                ' or the default -1 shows the no-ratings message instead of sRating.
                If sRating.Length = 0 Then
                Else
                    If RateCount > 0 Then
                        searchRating.Text = sRating
                    Else
                        searchRating.Text = "No ratings have been casted yet."
                    End If

                End If

                ' The entry starts expanded: the link text "hide details" matches the
                ' display:block style and the labels passed to flipDisplay in Page_Load.
                searchExpand.Text = "hide details"
                Details.Attributes.Add("style", "display:block;")
                ' ClientID values are read at call time, so they reflect the control's naming
                ' container at that moment.
                searchExpand.NavigateUrl = "javascript:flipDisplaysearch(document.getElementById('" & Details.ClientID & "'),document.getElementById('" & searchExpand.ClientID & "'));"

                If sBrief.Length = 0 Then
                    sBrief = "No description available"
                End If
                SearchBrief.Text = sBrief
            Catch ex As Exception
                ' Exceptions are published with request context info instead of being rethrown, so
                ' fields set before the failure keep their new values.
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try
        End Sub

        ''' <summary>
        ''' Toggles only the server-side visibility of the detail row, and does nothing if rowDetail
        ''' is Nothing.
        ''' </summary>
        Public Sub ShowDetails(ByVal Enable As Boolean)
            If Not rowDetail Is Nothing Then
                rowDetail.Visible = Enable
            End If
        End Sub
        ''' <summary>
        ''' Changes only the intro text; whether it is shown is still decided by SetSearch's
        ''' username check.
        ''' </summary>
        Public Sub SetUserIntro(ByVal theString As String)
            If Not preUser Is Nothing Then
                preUser.Text = theString
            End If
        End Sub

    End Class
End Namespace
