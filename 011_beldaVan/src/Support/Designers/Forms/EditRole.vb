' A dialog lets the user pick roles by ticking rows in a list, and passes them in and out as one
' semicolon-separated role string. A host sets Hub and Logger, then oldValue (the current roles)
' and originalValue (the roles Revert goes back to), shows the form, and after OK reads newValue.
' PrepForm, run from Load, starts a users state machine that fills lsvRoles. Its Finished event
' re-applies oldValue, so roles set before the rows exist still end up ticked.
Imports beldaVan.StatesMachines
Namespace Support.Designers.Forms
Public Class EditRole
    Inherits System.Windows.Forms.Form
    Implements beldaVan.Core.Support.Designers.DesignerForm


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' Fills lsvRoles with one row per role and raises Finished when its operation ends.
    ''' </summary>
    Private WithEvents _UserSM As beldaVan.StatesMachines.Users.UsersStateMachine
    ''' <summary>
    ''' Role string currently shown; SelectRoles ticks rows from it once the rows are loaded.
    ''' </summary>
    Private _oValue As String = ""
    Private _nValue As String = ""
    ''' <summary>
    ''' Role string restored by Revert, and compared with _oValue to enable that button.
    ''' </summary>
    Private _rValue As String = ""
    Private _Hub As beldaVan.Connector.Hub
    Private _Logger As beldaVan.Support.Controls.AppLogger
    ''' <summary>
    ''' True once PrepForm has set up the columns and started loading; OK checks it before reading
    ''' the ticks.
    ''' </summary>
    Private _HasPrepped As Boolean = False

    Public Property Hub() As beldaVan.Connector.Hub
        Get
            Hub = Me._Hub
        End Get
        Set(ByVal Value As beldaVan.Connector.Hub)
            Me._Hub = Value
        End Set
    End Property


    Public Property Logger() As beldaVan.Support.Controls.AppLogger
        Get
            Logger = Me._Logger
        End Get
        Set(ByVal Value As beldaVan.Support.Controls.AppLogger)
            Me._Logger = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only by OK, so it stays empty if the dialog was cancelled.
    ''' </summary>
    Public ReadOnly Property newValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.newValue
        Get
            newValue = _nValue
        End Get
    End Property

    Public Property oldValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.oldValue
        Get
            oldValue = _oValue
        End Get
        Set(ByVal Value As Object)
            If Not Value Is Nothing Then
                Me._oValue = CType(Value, String)
                If Me._oValue.Length > 0 Then
                    ' Before the roles are loaded the list is empty and nothing is ticked here;
                    ' the Finished handler applies _oValue again later.
                    Me.SelectRoles(Me._oValue)
                End If
            End If
        End Set
    End Property

    Public Property maxSize() As Integer Implements beldaVan.Core.Support.Designers.DesignerForm.maxSize
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property originalValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.originalValue
        Get
            originalValue = _rValue
        End Get
        Set(ByVal Value As Object)
            If Not Value Is Nothing Then
                _rValue = CType(Value, String)
                ' Compares against _oValue as it is now, so oldValue must be set first; otherwise
                ' any non-empty original differs from "" and Revert is enabled.
                If Me._oValue <> Me._rValue Then
                    cmdRevert.Enabled = True
                Else
                    cmdRevert.Enabled = False
                End If
            End If
        End Set
    End Property

    Public Property minSize() As Integer Implements beldaVan.Core.Support.Designers.DesignerForm.minSize
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Sub PrepForm()
        Try
            If Not Me._HasPrepped Then
                ' Set before the work so Load and any outside caller cannot add the columns or
                ' start the state machine twice; a failure clears it so a later call can retry.
                Me._HasPrepped = True
                Me.lsvRoles.Enabled = False
                ' Both columns are 100 pixels wide and left-aligned.
                Me.lsvRoles.Columns.Add("Name", 100, HorizontalAlignment.Left)
                Me.lsvRoles.Columns.Add("Description", 100, HorizontalAlignment.Left)
                Me._UserSM = New StatesMachines.Users.UsersStateMachine
                Me._UserSM.Hub = Me.Hub
                Me._UserSM.ownerWindow = Me.ParentForm
                Me._UserSM.ListView = Me.lsvRoles
                Me._UserSM.Logger = Me.Logger
                ' Choosing LoadRoles makes the machine fill the list; the result comes back
                ' through _UserSM_Finished.
                Me._UserSM.CurrentOperation = StatesMachines.Users.CurrentTask.LoadRoles
                Me._UserSM.Start()
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            ' Removing the columns lets a retried PrepForm add them again without duplicates.
            Me.lsvRoles.Columns.Clear()
            Me._HasPrepped = False
        End Try

    End Sub

    ''' <summary>
    ''' Checkboxes and the details view are set before PrepForm, so loaded rows can be ticked and
    ''' show both columns. Any exception is swallowed.
    ''' </summary>
    Private Sub EditUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lsvRoles.CheckBoxes = True
            Me.lsvRoles.GridLines = True
            Me.lsvRoles.View = View.Details
            PrepForm()
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Runs whatever the Success flag is; other operations are ignored.
    ''' </summary>
    Private Sub _UserSM_Finished(ByVal Success As Boolean, ByVal theOperation As StatesMachines.Users.CurrentTask) Handles _UserSM.Finished
        Select Case theOperation
            Case StatesMachines.Users.CurrentTask.LoadRoles
                Call Me.SelectRoles(Me._oValue)
        End Select
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' With the roles never loaded, OK cancels instead of returning an empty role string.
        If Not Me._HasPrepped Then Me.DialogResult = DialogResult.Cancel : Exit Sub
        ' For example, ticked rows tagged "admin" and "Sales" give "ADMIN;SALES;", then
        ' "ADMIN;SALES" after the trim. With no rows ticked the result is "".
        Me._nValue = ""
        Dim lvi As ListViewItem
        For Each lvi In Me.lsvRoles.Items
            If lvi.Checked Then
                Me._nValue = Me._nValue & CType(lvi.Tag, String).ToUpper & ";"
            End If
        Next
        Me._nValue = Me._nValue.TrimEnd(";"c)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdRevert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevert.Click
        ' Changes only the ticks; _oValue stays as it was.
        Call Me.SelectRoles(Me._rValue)
    End Sub

    ''' <summary>
    ''' Clears every tick, then for each token ticks the first row whose Tag matches it, ignoring
    ''' case. "admin;SALES" ticks rows tagged "Admin" and "sales". Tokens with no matching row are
    ''' skipped, and repeated tokens tick the same row again.
    ''' </summary>
    Private Sub SelectRoles(ByVal roleString As String)
        Try
            Me.lsvRoles.BeginUpdate()
            For Each item As ListViewItem In Me.lsvRoles.Items
                item.Checked = False
            Next
            Dim s As String
            Dim lvi As ListViewItem
            Dim roles() As String = roleString.Split(";"c)
            For Each s In roles
                For Each lvi In Me.lsvRoles.Items
                    If CType(lvi.Tag, String).ToLower = s.ToLower Then
                        lvi.Checked = True
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        Finally
            ' In Finally so the list always resumes drawing, even if matching throws.
            Me.lsvRoles.EndUpdate()
        End Try
    End Sub


End Class
End Namespace
