Namespace beldaVan

    ''' <summary>
    ''' The kinds of message a MessageControl shows. MessageControl draws four of them (Error, Warning, Success,
    ''' Information); every other name the screens use is one of those four under another word.
    ''' </summary>
    Public Enum TypMessages
        Information = 0
        Success = 1
        Warning = 2
        [Error] = 3

        Info = Information : Informational = Information : InformationMessage = Information : InfoMessage = Information
        Normal = Information : Message = Information : Notification = Information : Notice = Information
        tmSystem = Information : tmMessage = Information : [System] = Information : OnLoad = Information
        None = Information : BlkMsg = Information : State = Information : PublicMessage = Information
        Clear = Information : Recommendation = Information : Hint = Information : Details = Information
        Cancelled = Information : Resultat = Information : MSGUpdate = Information : Edit = Information
        Custom = Information : Tip = Information : MessageNew = Information : MSGCancel = Information
        Instruction = Information : Note = Information : MessageBox = Information : Login = Information
        Message1 = Information

        Good = Success : Complete = Success : Completed = Success : MessageOK = Success : NoError = Success
        Pass = Success : OK = Success : GoodCondition = Success : SuccessMsg = Success : SucessMessage = Success
        SuccessMessage = Success : Saved = Success : Updated = Success : Update = Success : Add = Success
        Confirmation = Success : Confirm = Success

        Alert = Warning : Exclamation = Warning : WarningMessage = Warning : WarningCondition = Warning
        MessageWarning = Warning : PublicWarningMessage = Warning : Warn = Warning : AlertMessage = Warning
        MINOR = Warning : PendingChanges = Warning : Validation = Warning : UserAlert = Warning
        MustBeSelected = Warning : AuthenticateMsg = Warning : Emphasis = Warning : HighLite = Warning

        Failure = [Error] : Err = [Error] : ErrorMessage = [Error] : Failed = [Error] : Fail = [Error]
        Critical = [Error] : Bad = [Error] : BadCondition = [Error] : Error_Processing = [Error]
        PublicErrorMessage = [Error] : ErrorMsg = [Error] : Danger = [Error] : Errors = [Error]
        MSGError = [Error] : Bug = [Error] : AnErrorHasOccured = [Error]
    End Enum

End Namespace

Namespace beldaVan.Interfaces

    ''' <summary>What a message display offers the screens: a text, its kind, and setting both at once.</summary>
    Public Interface MessageInterface
        Property TextMessage() As String
        Property MessageType() As TypMessages
        Sub setMessage(ByVal aMessage As String, Optional ByVal typMessage As TypMessages = TypMessages.Information)
        Sub setMessage(ByVal aMessage As String, ByVal typMessage As TypMessages, ByRef container As System.Web.UI.HtmlControls.HtmlControl)
        Sub setMessage(ByVal aMessage As String, ByVal typMessage As TypMessages, ByRef container As System.Web.UI.WebControls.WebControl)
    End Interface

End Namespace
