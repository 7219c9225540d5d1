''' <summary>
''' A master that can parent a task: a portal or another task.
''' </summary>
Public Interface IMasterable
    ReadOnly Property ID() As Integer
    Property Title() As String
    Property Major() As Integer
    Property Minor() As Integer
    Property Revision() As Integer
    Property PipeState() As PipeMasterState
End Interface
