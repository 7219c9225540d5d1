' The status that ServiceView reads from a task to show a temporary one in gray; no task status of the factory holds this value yet.
Namespace Global.System.Enums

    Public Enum ObjectStatus As Integer
        Temporary = -1
    End Enum

End Namespace
