' A dialog for picking one user, either from a search combo filled by a users state machine or
' from a name-search list, that exposes the chosen ID through the DesignerFormReader properties.
' On load it adds the list columns and calls PrepForm, which starts the state machine once to load
' users. When the Finished event reports LoadUsers, the combo is re-enabled and the preset old
' value is selected. Pressing Enter or the editor button in cboTypes filters the loaded users
' table by full name into lsvNames. Either selection path writes _nValue and enables OK, and
' Revert reselects originalValue.
Imports beldaVan.Core.Support.Designers
Imports beldaVan.Connector
Imports System.ComponentModel
Imports beldaVan.Support.Controls
Imports beldaVan.StatesMachines.Users
Imports System.Windows.Forms

Namespace Support.Designers.Forms
Public Class EditUser
    Inherits System.Windows.Forms.Form
    Implements DesignerFormReader


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region " Strings "

    ''' <summary>
    ''' All three values are kept as strings: _oValue comes from oldValue, _nValue from the current
    ''' selection, and _rValue from originalValue.
    ''' </summary>
    Private _oValue As String = ""
    Private _nValue As String = ""
    Private _rValue As String = ""
#End Region

#Region " Objects "
    Private _Hub As Hub
    Private _Logger As AppLogger
    Private WithEvents _UserSM As UsersStateMachine

#End Region

#Region " Members "
    ''' <summary>
    ''' Guards PrepForm so the state machine is created and started only once; a failure resets it
    ''' so a later call can retry.
    ''' </summary>
    Private _HasPrepped As Boolean = False
#End Region

    Public Property Hub() As Hub
        Get
            Return _Hub
        End Get
        Set(ByVal Value As Hub)
            _Hub = Value
        End Set
    End Property

    Public Property Logger() As AppLogger
        Get
            Return _Logger
        End Get
        Set(ByVal Value As AppLogger)
            _Logger = Value
        End Set
    End Property

#Region " Properties "
    Public ReadOnly Property newValue() As Object Implements DesignerFormReader.newValue
        Get
            Return _nValue
        End Get
    End Property

    Public Property oldValue() As Object Implements DesignerFormReader.oldValue
        Get
            Return _oValue
        End Get
        Set(ByVal Value As Object)


            _oValue = CStr(Value)
            ' If users are not yet loaded, SelectUser finds no item; the Finished handler repeats
            ' the selection from _oValue once loading completes.
            If Value > 0 Then
                SelectUser(Value)
            End If
            ' Each time oldValue is set, the name search text and its results are cleared.
            Me.cboTypes.Text = ""
            Me.lsvNames.Items.Clear()
        End Set
    End Property

    Public Property maxSize() As Integer Implements DesignerFormReader.maxSize
        Get
            ' The getter yields 0, since Nothing becomes 0 for Integer, and the setter stores
            ' nothing.
            maxSize = Nothing
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property originalValue() As Object Implements DesignerFormReader.originalValue
        Get
            Return _rValue
        End Get
        Set(ByVal Value As Object)
            _rValue = Value
            ' The comparison is between strings, so old "5" with original "7" enables Revert.
            ' oldValue needs setting before originalValue for this check to see the current value.
            If _oValue <> _rValue Then
                Me.cmdRevert.Enabled = True
            Else
                Me.cmdRevert.Enabled = False
            End If
        End Set
    End Property

    Public Property minSize() As Integer Implements DesignerFormReader.minSize
        Get
            minSize = Nothing
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property


#End Region

#Region " PrepForm "

    Public Sub PrepForm()
        Try
            If Not _HasPrepped Then
                _HasPrepped = True
                ' The combo stays disabled until the LoadUsers Finished event, so no pick is made
                ' from a partly loaded list.
                Me.cboSearch.Enabled = False
                _UserSM = New UsersStateMachine
                _UserSM.Hub = Hub
                _UserSM.ownerWindow = MyBase.ParentForm
                _UserSM.cboSearch = Me.cboSearch
                _UserSM.Logger = Logger
                _UserSM.CurrentOperation = CurrentTask.LoadUsers
                _UserSM.Start()
            End If
        Catch ex As Exception
            ' Re-enables the combo and clears the flag so that a failed start does not leave the
            ' form locked and can be retried.
            Me.cboSearch.Enabled = True
            _HasPrepped = False
            Logger.AddEntry(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Scans the combo items for a matching DataValue and returns its display text. If none
    ''' matches, ID 42 is returned as "42".
    ''' </summary>
    Public Function ReadData(ByVal ID As Integer) As String Implements DesignerFormReader.ReadData
        Dim obj As Infragistics.Win.ValueListItem

        For Each obj In Me.cboSearch.Items
            If obj.DataValue = ID Then Return obj.DisplayText
        Next

        Return ID.ToString
    End Function
#End Region

#Region " Form Load Events "
    ''' <summary>
    ''' Columns are added here rather than in the designer, in the order Name, Email, Screen Name,
    ''' which matches the sub-items FindUsers adds.
    ''' </summary>
    Private Sub EditUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lsvNames.Columns.Add("Name", 100, HorizontalAlignment.Left)
            Me.lsvNames.Columns.Add("Email", 100, HorizontalAlignment.Left)
            Me.lsvNames.Columns.Add("Screen Name", 100, HorizontalAlignment.Left)
            Me.PrepForm()
            Me.cboSearch.Focus()

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " State Machine Events "
    Private Sub _UserSM_Finished(ByVal Success As Boolean, ByVal theOperation As CurrentTask) Handles _UserSM.Finished
        Select Case theOperation
            Case CurrentTask.LoadUsers
                Me.cboSearch.Enabled = True
                ' The IsNumeric check keeps the default empty _oValue from being converted to the
                ' Integer that SelectUser takes.
                If IsNumeric(_oValue) Then SelectUser(_oValue)

            Case CurrentTask.FindUsers

        End Select
    End Sub
#End Region

#Region " Form Events "
    Private Sub cboSearch_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearch.SelectionChanged
        Try
            If Not Me.cboSearch.SelectedItem Is Nothing Then
                _nValue = Me.cboSearch.SelectedItem.DataValue
                Me.cmdOk.Enabled = True
            Else
                Me.cmdOk.Enabled = False
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub cboTypes_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles cboTypes.EditorButtonClick
        ' The combo text is cleared and OK disabled, so the user confirms only after activating an
        ' item in the new results.
        FindUsers(Me.cboTypes.Text)
        Me.cmdOk.Enabled = False
        Me.cboSearch.Text = ""
    End Sub

    Private Sub cboTypes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTypes.KeyPress
        If e.KeyChar = ChrW(13) Then
            Call FindUsers(Me.cboTypes.Text)
            Me.cmdOk.Enabled = False
            Me.cboSearch.Text = ""
        End If
    End Sub

    Private Function FindUsers(ByVal tString As String) As Boolean
        Try
            ' Reads the first table of the state machine's dsUsers; any exception here is logged.
            Dim dv As New DataView(Me._UserSM.dsUsers.Tables(0))
            ' Substring match on FullName, so "ann" matches "Joanna"; the escaped text keeps user
            ' input from altering the filter expression.
            dv.RowFilter = "FullName LIKE '%" & EscapeLikeValue(tString) & "%'"
            If dv.Count > 0 Then
                Me.lsvNames.Items.Clear()
                For Each drv As DataRowView In dv
                    Dim objItem As New ListViewItem(CStr(drv("FullName")))
                    ' The tag carries IDUsers, which lsvNames_ItemActivate copies into _nValue.
                    objItem.Tag = drv("IDUsers")
                    Dim SubItem As New ListViewItem.ListViewSubItem(objItem, CStr(drv("Email")))
                    objItem.SubItems.Add(SubItem)
                    SubItem = New ListViewItem.ListViewSubItem(objItem, CStr(drv("ScreenName")))
                    objItem.SubItems.Add(SubItem)
                    Me.lsvNames.Items.Add(objItem)
                Next
            Else
                Me.lsvNames.Items.Clear()
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Function

    ''' <summary>
    ''' Makes text literal inside a DataColumn LIKE pattern. Brackets and wildcards are wrapped in
    ''' brackets and single quotes are doubled, so "O'Neil 50%" becomes "O''Neil 50[%]". Nothing
    ''' returns an empty string.
    ''' </summary>
    Friend Shared Function EscapeLikeValue(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function

    Private Sub lsvNames_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvNames.ItemActivate
        Try
            If Me.lsvNames.SelectedItems.Count > 0 Then
                ' Only the first selected item is used.
                _nValue = Me.lsvNames.SelectedItems.Item(0).Tag
                Me.cmdOk.Enabled = True
            Else
                Me.cmdOk.Enabled = False
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Setting DialogResult closes a modally shown form; the caller then reads newValue.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdRevert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevert.Click
        ' _rValue is converted to Integer for SelectUser.
        SelectUser(_rValue)
    End Sub

    ''' <summary>
    ''' Linear scan that stops at the first matching DataValue. With no match, the current selection
    ''' and text stay as they were.
    ''' </summary>
    Private Sub SelectUser(ByVal IDUsers As Integer)
        Dim obj As Infragistics.Win.ValueListItem

        For Each obj In Me.cboSearch.Items
            If obj.DataValue = IDUsers Then
                Me.cboSearch.SelectedItem = obj
                Me.cboSearch.Text = obj.DisplayText
                Exit For
            End If
        Next
    End Sub

#End Region

End Class
End Namespace
