' Lists the directory state machine's tasks, numbered implicitly from LoadDirectoryList = 0 to
' ProcessQueue = 8, so inserting a member renumbers every member after it.
Namespace StatesMachines.Directory

#Region "Enums"
#Region " State Machine "
    Public Enum CurrentTask
        LoadDirectoryList
        LoadDirectory
        RefreshDirectory
        LoadPath

        TransferQueue
        SyncDirectory
        SyncAll

        DeleteDirectory

        ProcessQueue
    End Enum
#End Region

#End Region

End Namespace
