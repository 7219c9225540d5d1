' Lets the user pick a user and announce the choice through the SetUser event. LoadData creates a
' users state machine tied to the search combo, and the controls are enabled when its LoadUsers
' task finishes. A user can be chosen in the combo, or found by typing part of a name in cboTypes,
' which filters the state machine's loaded users table into the list view; activating a list row
' also chooses that user. Both paths load the user's record into the property grid and store
' IDUsers and FullName, which the Select button raises. RefreshData and FindUsers rely on LoadData
' having run first.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Core.ExceptionHandler
Imports beldaVan.StatesMachines
Imports Infragistics.Win.UltraWinEditors

Namespace Support.Controls
Public Class UserSelect
    Inherits BaseControl
    ''' <summary>
    ''' Carries the id and name last stored by a combo selection or a list activation; Shadows hides
    ''' any same-named event on BaseControl.
    ''' </summary>
    Public Shadows Event SetUser(ByVal IDUsers As Integer, ByVal FullName As String)

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region
    ''' <summary>
    ''' Replaced with a new bag on each selection, and the grid is pointed at the new bag every
    ''' time.
    ''' </summary>
    Private WithEvents userBag As New PropertyBag

    ''' <summary>
    ''' Stays Nothing until LoadData runs, so an earlier RefreshData or FindUsers call fails into
    ''' its catch and is logged. Assigning a new instance to this WithEvents field moves the
    ''' Finished handler to the new object.
    ''' </summary>
    Private WithEvents _UserSM As StatesMachines.Users.UsersStateMachine

    ''' <summary>
    ''' Stays 0 and empty until a user is picked; LoadSettings disables Select, so these defaults
    ''' are not raised through that path.
    ''' </summary>
    Private IDUsers As Integer = 0
    Private FullName As String = ""

    ''' <summary>
    ''' Only Ready enables the three inputs; Busy and Default both disable them, and any other value
    ''' leaves them as they are.
    ''' </summary>
    Public Overrides Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState)
        Try
            Select Case bEnable
                Case beldaVan.Forms.AppState.Busy
                    cboSearch.Enabled = False
                    cboTypes.Enabled = False
                    lsvNames.Enabled = False

                Case beldaVan.Forms.AppState.Default
                    cboSearch.Enabled = False
                    cboTypes.Enabled = False
                    lsvNames.Enabled = False

                Case beldaVan.Forms.AppState.Ready
                    cboSearch.Enabled = True
                    cboTypes.Enabled = True
                    lsvNames.Enabled = True

            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' bForce is not used; every call resets the current state machine and starts it again.
    ''' </summary>
    Public Overrides Sub RefreshData(ByVal bForce As Boolean)
        Try
            _UserSM.Reset()
            _UserSM.StartAgain()
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Settings are applied only when arguments are passed. Each call builds a new state machine
    ''' that replaces the one before.
    ''' </summary>
    Public Overrides Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)
        Try

            If (Not e Is Nothing) Then
                SetExtendedSettings(e)
                LoadSettings()
            End If

            _UserSM = New StatesMachines.Users.UsersStateMachine
            _UserSM.Hub = Hub
            _UserSM.ownerWindow = Me.ParentForm
            _UserSM.cboSearch = Me.cboSearch
            _UserSM.Logger = Logger
            ' The task set here comes back as theOperation in Finished, which decides whether
            ' controls get enabled.
            _UserSM.CurrentOperation = StatesMachines.Users.CurrentTask.LoadUsers
            _UserSM.Start()

            cboSearch.Focus()

        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub addUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The column order matches FindUsers: full name as the item text, then Email and
            ' ScreenName as subitems.
            Me.lsvNames.Columns.Add("Name", 100, HorizontalAlignment.Left)
            Me.lsvNames.Columns.Add("Email", 100, HorizontalAlignment.Left)
            Me.lsvNames.Columns.Add("Screen Name", 100, HorizontalAlignment.Left)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ' Interface functions
    Public Overrides Sub LoadSettings()
        ' set initial values
        MyBase.LoadSettings()
        cmdSelect.Enabled = False
        cmdAdd.Enabled = False

        ' clear lsv
        lsvNames.Items.Clear()

        ' The Modify tab is usable only when the settings carry a nonzero ID.
        If ExtendedSettings.ID = 0 Then
            Me.tabUser.Tabs("Modify").Enabled = False
        Else
            Me.tabUser.Tabs("Modify").Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the LoadUsers task has an effect; a finished FindUsers task does nothing here.
    ''' </summary>
    Private Sub _UserSM_Finished(ByVal Success As Boolean, ByVal theOperation As beldaVan.StatesMachines.Users.CurrentTask) Handles _UserSM.Finished
        Select Case theOperation
            Case StatesMachines.Users.CurrentTask.LoadUsers
                EnableControls(Success)
            Case StatesMachines.Users.CurrentTask.FindUsers
        End Select
    End Sub

    '*******************************************
    '** Name: cmdAdd_Click
    '** Date: 08/18/2003
    '*******************************************
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
    End Sub

    '*******************************************
    '** Name: cmdSelect_Click
    '** Desc: Updates the current contact
    '** Date: 08/18/2003
    '*******************************************
    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click

        ' our user or contact is selected, set the main system user or contact with this selection
        RaiseEvent SetUser(IDUsers, FullName)

    End Sub

    Private Sub cboSearch_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearch.ValueChanged
        Try
            If cboSearch.SelectedItem Is Nothing Then
                Me.tabUser.Tabs("Modify").Enabled = False
                cmdSelect.Enabled = False

                If beldaVan.Core.Support.Utilities.ValidateEmail(cboSearch.Text) Then
                    cboSearch.Appearance.ForeColor = SystemColors.WindowText
                    cmdAdd.Enabled = True
                Else
                    cboSearch.Appearance.ForeColor = Color.Red
                    cmdAdd.Enabled = False
                End If
            Else
                cboSearch.Appearance.ForeColor = SystemColors.WindowText
                cmdAdd.Enabled = False
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub cboSearch_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearch.SelectionChanged
        Try
            If Not cboSearch.SelectedItem Is Nothing Then
                Me.tabUser.Tabs("Modify").Enabled = True
                ' Fetches the user's row from the cache by the selected item's DataValue, converts
                ' it to a property bag, and reads FullName from that bag.
                userBag = New beldaVan.Transport.Users(Hub.Cache).ToPropertyBag(Hub.Cache.GetSingleDS(cboSearch.SelectedItem.DataValue, "Users", Nothing, False), 0, 0, Nothing, Nothing)
                Me.userGrid.SelectedObject = Me.userBag
                Me.IDUsers = cboSearch.SelectedItem.DataValue
                Me.FullName = userBag.Properties.Item("FullName").Value
                cmdSelect.Enabled = True
            Else
                cmdSelect.Enabled = False
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub cboTypes_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles cboTypes.EditorButtonClick
        ' After filtering, Add is disabled and the combo text cleared, so a filter search never
        ' leaves a new-address entry pending.
        FindUsers(cboTypes.Text)
        cmdAdd.Enabled = False
        cboSearch.Text = ""
    End Sub

    Private Sub cboTypes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTypes.KeyPress
        ' Character code 13 is the carriage return that the Enter key produces.
        If Asc(e.KeyChar) = 13 Then
            ' only update on the enter key.
            ' update the user list
            FindUsers(cboTypes.Text)
            cmdAdd.Enabled = False
            cboSearch.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Filters the first table of the state machine's loaded data rather than querying again. The
    ''' text is escaped by EditUser.EscapeLikeValue and placed inside a contains pattern, so "ann"
    ''' becomes FullName LIKE '%ann%' and matches "Joanne Smith"; an empty string gives '%%', which
    ''' matches every non-null name.
    ''' </summary>
    Private Function FindUsers(ByVal tString As String) As Boolean
        Try
            ' use this from the resident data from within our state machine object, contained in this
            ' contact dockable window.
            Dim tView As New DataView(_UserSM.dsUsers.Tables(0))

            tView.RowFilter = "FullName LIKE '%" & Designers.Forms.EditUser.EscapeLikeValue(tString) & "%'"

            ' The list is cleared in both branches, so a search with no matches leaves it empty.
            If tView.Count > 0 Then
                Dim aRow As DataRowView, LsvItem As ListViewItem
                lsvNames.Items.Clear()
                For Each aRow In tView
                    LsvItem = New ListViewItem(CStr(aRow("FullName")))
                    ' Tag keeps IDUsers so ItemActivate can store it and look up the record.
                    LsvItem.Tag = aRow("IDUsers")
                    Dim tItem As New ListViewItem.ListViewSubItem(LsvItem, aRow("Email"))
                    LsvItem.SubItems.Add(tItem)
                    tItem = New ListViewItem.ListViewSubItem(LsvItem, aRow("ScreenName"))
                    LsvItem.SubItems.Add(tItem)
                    lsvNames.Items.Add(LsvItem)
                Next
            Else
                lsvNames.Items.Clear()
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Function

    Private Sub lsvNames_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvNames.ItemActivate
        Try
            If lsvNames.SelectedItems.Count > 0 Then
                ' Only the first selected row is used. Here the name comes from the item text,
                ' while the combo path reads it from the property bag.
                IDUsers = lsvNames.SelectedItems(0).Tag
                FullName = lsvNames.SelectedItems(0).Text
                Me.tabUser.Tabs("Modify").Enabled = True
                userBag = New beldaVan.Transport.Users(Hub.Cache).ToPropertyBag(Hub.Cache.GetSingleDS(lsvNames.SelectedItems(0).Tag, "Users", Nothing, False), 0, 0, Nothing, Nothing)
                Me.userGrid.SelectedObject = Me.userBag
                ' The combo shows the chosen user's email taken from the freshly loaded bag.
                Me.cboSearch.Text = userBag.Properties.Item("Email").Value
                cmdSelect.Enabled = True
            Else
                cmdSelect.Enabled = False
            End If

        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

End Class
End Namespace
