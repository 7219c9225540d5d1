Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace beldaVan.Support

    ''' <summary>
    ''' A record list with its commands. The page fills it on Refresh (a DataSet and the names of its ID, title and sort
    ''' fields) and answers the commands as events: Add, Edit, Delete, Copy, Release, View act on the selected record
    ''' (NoSelection when none is selected); typing into the filter box asks FilterDynamic for the matching rows
    ''' (ComboIDField/ComboTitleField), with the state the page stored by AddServerState.
    ''' </summary>
    Public Class ItemSelection
        Inherits CompositeControl

        ''' <summary>Which commands the list offers.</summary>
        Public Class Permissions
            Public Add As Boolean = True
            Public Edit As Boolean = True
            Public Delete As Boolean = True
            Public Copy As Boolean = True
            Public Release As Boolean = True
            Public View As Boolean = True
            Public ReleaseAll As Boolean = True
            Public SyncAll As Boolean = True
            Public Link As Boolean = True
        End Class

        Public Event Add(ByVal BeforeID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer)
        Public Event Copy(ByVal ID As Integer, ByRef Refresh As Boolean, ByRef NewID As Integer)
        Public Event Delete(ByVal ID As Integer, ByRef Refresh As Boolean)
        Public Event Release(ByVal ID As Integer, ByRef Refresh As Boolean)
        Public Event Edit(ByVal ID As Integer)
        Public Event View(ByVal ID As Integer)
        Public Event NoSelection()
        Public Event Refresh(ByRef Dataset As DataSet, ByRef FieldID As String, ByRef FieldTitle As String, ByRef FieldSort As String, ByRef CurrentRecord As Integer)
        Public Event FilterDynamic(ByRef Dataset As DataSet, ByRef variableHash As Cambro.Web.DbCombo.SecureHashtable, ByVal [Partial] As String, ByVal Top As Integer)
        Public Event OnItemDatabind(ByRef aDataRowView As DataRowView, ByRef newItem As ListItem, ByRef Override As Boolean)

        Public ReadOnly Allow As New Permissions
        Public numItems As Integer = 20
        Public Sort As Boolean = True
        Public ShowDisabled As Boolean = True
        Public CurrentPath As String = ""
        Public ServerDir As String = ""
        Public ComboIDField As String = ""
        Public ComboTitleField As String = ""

        Private ReadOnly list As New ListBox
        Private ReadOnly filter As New TextBox
        Private ReadOnly serverState As New Cambro.Web.DbCombo.SecureHashtable

        Public Property ListSelectionMode() As ListSelectionMode
            Get
                Return list.SelectionMode
            End Get
            Set(ByVal Value As ListSelectionMode)
                list.SelectionMode = Value
            End Set
        End Property

        Public Sub AddServerState(ByVal key As String, ByVal value As String)
            serverState(key) = value
        End Sub

        ''' <summary>Fills the list again (Refresh, or FilterDynamic when the filter box holds text) and selects ID.</summary>
        Public Sub Refetch(ByVal ID As Integer)
            EnsureChildControls()
            Dim ds As DataSet = Nothing
            Dim fieldID As String = "", fieldTitle As String = "", fieldSort As String = ""
            Dim current As Integer = ID
            RaiseEvent Refresh(ds, fieldID, fieldTitle, fieldSort, current)
            If filter.Text.Trim.Length > 0 Then
                Dim filtered As DataSet = Nothing
                RaiseEvent FilterDynamic(filtered, serverState, filter.Text.Trim, numItems)
                If Not filtered Is Nothing Then
                    ds = filtered
                    If ComboIDField.Length > 0 Then fieldID = ComboIDField
                    If ComboTitleField.Length > 0 Then fieldTitle = ComboTitleField
                End If
            End If
            list.Items.Clear()
            list.Rows = Math.Max(1, numItems)
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
            Dim view As New DataView(ds.Tables(0))
            If Sort AndAlso fieldSort.Length > 0 AndAlso view.Table.Columns.Contains(fieldSort) Then view.Sort = fieldSort
            For Each row As DataRowView In view
                If Not ShowDisabled AndAlso view.Table.Columns.Contains("Release") AndAlso Not IsDBNull(row("Release")) AndAlso CInt(row("Release")) = 0 Then Continue For
                Dim item As New ListItem(Convert.ToString(row(fieldTitle)), Convert.ToString(row(fieldID)))
                Dim override As Boolean = False
                Dim newItem As ListItem = Nothing
                RaiseEvent OnItemDatabind(row, newItem, override)
                If override AndAlso Not newItem Is Nothing Then item = newItem
                item.Selected = (item.Value = CStr(current))
                list.Items.Add(item)
            Next
        End Sub

        Protected Overrides Sub CreateChildControls()
            filter.ID = "filter"
            list.ID = "list"
            Controls.Add(filter)
            Controls.Add(New LiteralControl("<br />"))
            Controls.Add(list)
            Controls.Add(New LiteralControl("<br />"))
            AddCommand("Find", True)
            AddCommand("Add", Allow.Add)
            AddCommand("Edit", Allow.Edit)
            AddCommand("Copy", Allow.Copy)
            AddCommand("Delete", Allow.Delete)
            AddCommand("Release", Allow.Release)
            AddCommand("View", Allow.View)
        End Sub

        Private Sub AddCommand(ByVal name As String, ByVal shown As Boolean)
            Dim button As New Button
            button.ID = "cmd" & name
            button.Text = name
            button.CommandName = name
            button.Visible = shown
            button.CausesValidation = False
            AddHandler button.Command, AddressOf OnCommand
            Controls.Add(button)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            EnsureChildControls()
            For Each name As String In New String() {"Add", "Edit", "Copy", "Delete", "Release", "View"}
                Dim shown As Boolean = CBool(CallByName(Allow, name, CallType.Get))
                FindControl("cmd" & name).Visible = shown
            Next
            MyBase.OnPreRender(e)
        End Sub

        Private Sub OnCommand(ByVal sender As Object, ByVal e As CommandEventArgs)
            Dim refresh As Boolean = True
            Dim newID As Integer = -1
            If e.CommandName = "Find" Then
                Refetch(-1)
                Exit Sub
            End If
            Dim selected As Integer = -1
            If list.SelectedIndex >= 0 Then selected = CInt(list.SelectedValue)
            If e.CommandName = "Add" Then
                RaiseEvent Add(selected, refresh, newID)
                If refresh Then Refetch(newID)
                Exit Sub
            End If
            If selected = -1 Then
                RaiseEvent NoSelection()
                Exit Sub
            End If
            Select Case e.CommandName
                Case "Edit" : RaiseEvent Edit(selected) : refresh = False
                Case "View" : RaiseEvent View(selected) : refresh = False
                Case "Copy" : RaiseEvent Copy(selected, refresh, newID) : selected = newID
                Case "Delete" : RaiseEvent Delete(selected, refresh) : selected = -1
                Case "Release" : RaiseEvent Release(selected, refresh)
            End Select
            If refresh Then Refetch(selected)
        End Sub
    End Class

End Namespace
