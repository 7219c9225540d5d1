Namespace Data

    Public Enum LogType
        None
    End Enum

    Public Delegate Sub ErrorMessageEventHandler(ByVal sender As Object, ByVal ex As System.Exception)

    ''' <summary>
    ''' The Approved value of a user record; a disabled user is sent to the restricted page.
    ''' </summary>
    Public Enum ApprovalTypes
        Disabled = 2
    End Enum

    Public Enum UserLoginStatus
        UnknownError
        loginOK
        ValidUser
        WrongPassword
        UnknownUser
    End Enum

    ''' <summary>
    ''' How many files a config copy or removal handled. None, Some, All and Finished name the same
    ''' results from the caller's side.
    ''' </summary>
    Public Enum ConfigCopyProgress
        AllSuccess
        SomeFailed
        AllFailed
        All = AllSuccess
        Finished = AllSuccess
        Some = SomeFailed
        None = AllFailed
    End Enum

    ''' <summary>
    ''' The field of a global type that ReadType returns.
    ''' </summary>
    Public Enum GlobalType
        Title
        Description
        Value
        Number
        GroupType
        Icon
        medIcon
        Extended
        DisplayStats
        Roles
        InfoText
    End Enum

    Public Enum sectionType
        NotSet
    End Enum

End Namespace
