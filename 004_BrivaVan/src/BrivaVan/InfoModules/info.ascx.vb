' Shows one group's details in a portal module and points the previous/next image buttons at the
' groups next to it in the same section. The group comes from the module's fixed item, from a
' section value scanned out of the request, or is -1. Page_Init keeps a Utilities object and a
' Data.Hub object on the module under fixed keys, and every later step relies on them. On first
' load, Page_Load calls BindData, which works out the group ID and section type and passes them to
' LoadGroup. A later click on a navigation button goes straight to LoadGroup, using the ID and
' type stored on that button. Exceptions are published through ExceptionManager instead of being
' rethrown.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.InfoModules
Public Class GroupInfo
    Inherits beldaVan.PortalModuleControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents prevItem As System.Web.UI.WebControls.ImageButton
    Protected WithEvents nextItem As System.Web.UI.WebControls.ImageButton

    Protected WithEvents gGroupID As System.Web.UI.WebControls.Label
    Protected WithEvents noGroup As System.Web.UI.WebControls.Label
    Protected WithEvents IsInfo As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents NoInfo As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents gPanel As BrivaVan.Control.GroupPanel

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' ReadObject fills the field when an object is already stored under the key. Otherwise a
        ' new one is built from the connection string in Context.Items and stored, so BindData and
        ' LoadGroup can use objPageUtils and objHub.
        If Not Me.portalModule.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils) Then objPageUtils = DirectCast(Me.portalModule.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Me.Context.Items("connectionString"), String), Me.Context, Me.Request, Me.Application, Me.Server)), beldaVan.Support.Utilities)
        If Not Me.portalModule.ReadObject("System.Hub", GetType(Data.Hub), objHub) Then objHub = DirectCast(Me.portalModule.SetObject("System.Hub", New Data.Hub(CType(Me.Context.Items("connectionString"), String))), BrivaVan.Data.Hub)
    End Sub

#End Region



    ''' <summary>
    ''' Points at this control itself, and the module settings, sections and current user are all
    ''' reached through it.
    ''' </summary>
    Public portalModule As beldaVan.PortalModuleControl = Me
    Private objUtils As PriteLix.Support.DBConvertNulls
    Private objHub As Data.Hub
    Private objPageUtils As beldaVan.Support.Utilities

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Try

            If Not (Page.IsPostBack) Then
                If (Me.portalModule.ModuleConfiguration.SingleItem) Then
                    BindData(Me.portalModule.ModuleConfiguration.ItemID)
                Else
                    ' When the request carries a recognised section, the request value under the
                    ' last section's code becomes the ID and that section's value becomes the page
                    ' type. A value that is not numeric makes CType throw, and the Catch below
                    ' publishes it.
                    If (Me.portalModule.SectionTypes.ScanTypes(Me.Request)) Then
                        BindData(CType(Me.Request(Me.portalModule.SectionTypes.LastSection.Code), Int32), CType(Me.portalModule.SectionTypes.LastSection.Value, Int32))
                    Else
                        ' With -1 and page type 0, BindData looks up a section for -1, and
                        ' LoadGroup then treats the first row it scans as the next item.
                        BindData(-1)
                    End If

                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
        End Try

    End Sub

    ''' <summary>
    ''' Puts both buttons into their disabled "off" image state. LoadGroup re-enables only a button
    ''' that finds a neighbour, so this has to run before it.
    ''' </summary>
    Private Sub ResetItemButtons()
        If Not prevItem Is Nothing Then
            Me.prevItem.ImageUrl = Me.objPageUtils.BuildImagePath("misc/prevOff.gif", False)
            Me.prevItem.Enabled = False
        End If

        If Not nextItem Is Nothing Then
            Me.nextItem.ImageUrl = Me.objPageUtils.BuildImagePath("misc/nextOff.gif", False)
            Me.nextItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' PageType 0 means IDGroup is already a group ID and its section type is looked up. Any other
    ''' value is a section type, and the ID is resolved to a group within that section for the
    ''' current portal.
    ''' </summary>
    Private Sub BindData(ByVal IDGroup As Int32, Optional ByVal PageType As Integer = 0)
        Dim New_Group As Boolean = True

        ResetItemButtons()


        'retrieve item details from the database
        Select Case PageType
            Case 0
                Me.gGroupID.Text = CStr(IDGroup)
                PageType = objHub.Group.GetSingleGroupSection(IDGroup)


            Case Else
                IDGroup = objHub.Group.GetSingleSectionGroupID(PageType, IDGroup, , CInt(Me.Context.Items("Common.PortalID")))
                Me.gGroupID.Text = CStr(IDGroup)

        End Select
        LoadGroup(IDGroup, PageType)

    End Sub
    Private Sub LoadGroup(ByVal IDGroup As Int32, ByVal PageType As Integer)
        Try
            ' The panel decides whether the group can be shown. If it cannot, only the NoInfo row
            ' is shown and both buttons stay disabled.
            If Me.gPanel.LoadGroup(IDGroup, Me.noGroup.Text) Then
                Dim PrintScript As String

                ' Builds a printGroup function that opens print.aspx with the group ID under the
                ' Group section's code. The popup window is 400 pixels narrower and 300 pixels
                ' shorter than the screen.
                PrintScript = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript""> var WinNum = 0;" & vbCrLf
                PrintScript += "function printGroup(IDGroup)" & vbCrLf
                PrintScript += "{  var String;" & vbCrLf
                PrintScript += " 	 String = ""toolbar=0,location=1,directories=0,status=1,menubar=1,scrollbars=1,resizable=1,copyhistory=0,"";" & vbCrLf
                PrintScript += "	  String += "",width="" + (screen.width - 400);" & vbCrLf
                PrintScript += "	  String += "",height="" + (screen.height - 300);" & vbCrLf
                PrintScript += "	  WinPic=window.open(""" & Me.Context.Items("System.Address") & "print.aspx?" & Me.portalModule.SectionTypes.Section("Group").Code & "="" + IDGroup, WinNum++, String);" & vbCrLf
                PrintScript += "	}" & vbCrLf
                PrintScript += "<" & "/"
                PrintScript += "script>"
                ' Registering under a fixed key keeps a single copy of the script on the page even
                ' if this runs more than once.
                If Not Page.IsStartupScriptRegistered("printGroupScript") Then
                    Page.RegisterStartupScript("printGroupScript", PrintScript)
                End If
                If Not Me.IsInfo Is Nothing Then Me.IsInfo.Visible = True
                If Not Me.NoInfo Is Nothing Then Me.NoInfo.Visible = False

                Dim GroupData As DataSet
                Dim sectionRow As DataView

                Me.portalModule.PortalSettings.SetContext("Common.PortalID", Me.Context.Items("Common.PortalID"), True)

                GroupData = objHub.Group.GetSectionGroup(PageType, IDGroup, , CInt(Me.Context.Items("Common.PortalID")))

                sectionRow = New DataView(GroupData.Tables(0))

                Dim nItem As Int32 = 0
                Dim prevNext As Boolean = False

                Dim scanNext As Boolean = False
                Dim justPassed As Boolean = False


                ' The neighbour buttons are set only when the current user passes the role check
                ' on the section's rows; otherwise both stay disabled.
                If Me.portalModule.CurrentUser.AllowAccess(GroupData.Tables(0), "AuthorizedViewRoles", CInt(Me.portalModule.SectionTypes.Section("Group").Value), "IDGroups", False, beldaVan.Security.AccessScan.ASCAN_MAKEVALID, beldaVan.Security.AccessResults.ARSLT_HIDEBAD_KEEPMINIMUM, True) Then
                    ' Each row before the current group overwrites prev, so the last one before it
                    ' wins, and the first row after it sets next and ends the loop. For example,
                    ' IDs 3, 7, 9, 12 with IDGroup 9 give prev 7 and next 12. With IDGroup 0 or
                    ' less, the first non-matching row becomes next and prev stays off.
                    For Each Row As DataRowView In sectionRow
                        nItem += +1


                        If (Row("IDGroups") <> IDGroup) Then

                            If Not (justPassed) And IDGroup > 0 Then

                                prevNext = True
                                Me.prevItem.Enabled = True
                                Me.prevItem.ImageUrl = Me.objPageUtils.BuildImagePath("misc/prevItem.gif", False)
                                Me.prevItem.CommandArgument = Row("IDGroups")
                                ' The page type travels on the button, so the click handler can
                                ' reload within the same section without going through BindData.
                                Me.prevItem.CommandName = (PageType)

                            ElseIf (justPassed) Or IDGroup <= 0 Then

                                scanNext = True
                                Me.nextItem.Enabled = True
                                Me.nextItem.ImageUrl = Me.objPageUtils.BuildImagePath("misc/nextItem.gif", False)
                                Me.nextItem.CommandArgument = Row("IDGroups")
                                Me.nextItem.CommandName = (PageType)

                            End If

                        Else
                            justPassed = True
                        End If


                        If (scanNext) Then

                            Exit For

                        End If


                    Next
                End If
            Else
                If Not Me.IsInfo Is Nothing Then Me.IsInfo.Visible = False
                If Not Me.NoInfo Is Nothing Then Me.NoInfo.Visible = True
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context))
        End Try
    End Sub


    ''' <summary>
    ''' Handles both buttons the same way: CommandName holds the page type and CommandArgument holds
    ''' the group ID that LoadGroup stored. LoadGroup is then called directly, skipping BindData's
    ''' ID resolution.
    ''' </summary>
    Private Sub Item_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles nextItem.Click, prevItem.Click
        Dim PageType As String = CType(sender, System.Web.UI.WebControls.ImageButton).CommandName
        Dim IDGroup As String = CType(sender, System.Web.UI.WebControls.ImageButton).CommandArgument

        ResetItemButtons()

        Me.gGroupID.Text = CStr(CInt(IDGroup))
        LoadGroup(CInt(IDGroup), CInt(PageType))
    End Sub

End Class
End Namespace
