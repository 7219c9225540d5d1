' A form that lists task definitions in a checked list box. LoadTasks fills the list, Clear
' empties it, and the Load handler clears it so the form opens with an empty list.
Partial Public Class Tasks
  Inherits System.Windows.Forms.Form

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
    Xceed.SmartUI.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
    'Add any initialization after the InitializeComponent() call

  End Sub

  Public AppSettings As System.Xml.XmlElement

  Public Sub New(ByRef xmlSettings As System.Xml.XmlElement)
    ' MyClass.New runs the parameterless constructor first, so InitializeComponent has run before
    ' the settings are stored.
    MyClass.New()
    'Add any initialization after the InitializeComponent() call
    AppSettings = xmlSettings

  End Sub

  Public Function LoadTasks(ByVal aTaskList As beldaVan.Factory.Tasklist) As Boolean
    Me.clbTasks.Items.Clear()

    For Each aTaskDef As beldaVan.Factory.Task.TaskDefinition In aTaskList
      ' A task titled "Backup" with TaskID 7 shows as "Backup(7)", with no space before the
      ' parenthesis.
      Dim aCBItem As New Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem(aTaskDef.Title & "(" & aTaskDef.TaskID & ")")
      ' Invalid tasks stay in the list but are shown in red and disabled.
      If Not aTaskDef.ValidTask Then
        aCBItem.ForeColor = Drawing.Color.Red
        aCBItem.Enabled = False
      End If
      Me.clbTasks.Items.Add(aCBItem)
    Next

    ' The result is True on every path, including an empty task list.
    Return True
  End Function

  Private Sub Tasks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Clear()
  End Sub

  Friend Sub Clear()
    Me.clbTasks.Items.Clear()
  End Sub
End Class
