Namespace Core.Support
    ''' <summary>
    ''' How a file or folder of the directory manager stands between the local folder and the server
    ''' listing. The values are those stored in the status attribute: 1 and 3 are fetched from the
    ''' server, 2 and 4 are sent to it, 5 marks a folder holding both, -1 is removed from the server.
    ''' </summary>
    Public Enum FileStatus
        Deleted = -1
        InSync = 0
        NewServer = 1
        NewLocal = 2
        ChangedServer = 3
        ChangedLocal = 4
        ChangedBoth = 5
    End Enum
End Namespace
