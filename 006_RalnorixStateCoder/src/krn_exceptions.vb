' Exceptions for the state machine engine carry a resource key as their base message. The Message
' property turns that key into localized text through one shared ResourceManager, and falls back
' to the key itself when no entry is found. Derived exceptions fix the key and add context such as
' a state name or the message source that timed out.
Imports System.Reflection

<Serializable()> Public Class StateException
    Inherits ApplicationException
    Private Shared mResources As System.Resources.ResourceManager

    Private Shared Sub SetupResourceManager()
        ' The manager is created on the first lookup and is then reused for later lookups by every
        ' exception type.
        If (mResources Is Nothing) Then
            mResources = New System.Resources.ResourceManager("Ralnorix.StateCoder.Strings", Assembly.GetExecutingAssembly)
        End If
    End Sub

    Public Shared Function GetResourceString(ByVal message As String) As String
        SetupResourceManager()

        Dim s As String
        ' A lookup failure is swallowed and s stays Nothing, which the comparison below treats the
        ' same as an empty string, so the raw key is returned.
        Try
            s = mResources.GetString(message)
        Catch
        End Try

        If s = "" Then
            s = message
        End If

        Return s
    End Function

    Public Overrides ReadOnly Property Message() As String
        Get
            Return GetResourceString(MyBase.Message)
        End Get
    End Property

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal InnerException As Exception)
        MyBase.New(message, InnerException)
    End Sub

End Class

<Serializable()> Public Class StateAbortException
    Inherits StateException
    Public Sub New()
        MyBase.New("StateMachineAbort")
    End Sub

    Public Sub New(ByVal InnerException As Exception)
        MyBase.New("StateMachineAbort", InnerException)
    End Sub
End Class

<Serializable()> Public Class StateInvalidException
    Inherits StateException
    Private mStateName As String
    Public Sub New(ByVal StateName As String)
        MyBase.New("InvalidState")
        mStateName = StateName
    End Sub

    Public ReadOnly Property StateName() As String
        Get
            Return mStateName
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            ' Appends the state name to the localized text, so key InvalidState with name Idle
            ' gives the looked-up text followed by ": Idle".
            Return MyBase.Message & ": " & mStateName
        End Get
    End Property

End Class

<Serializable()> Public Class StateTimeoutException
    Inherits StateException

    Private mMessageSource As IMessageSource
    Public ReadOnly Property MessageSource() As IMessageSource
        Get
            Return mMessageSource
        End Get
    End Property

    Public Sub New(ByVal Source As IMessageSource)
        MyBase.New("MessageSourceTimeout")
        mMessageSource = Source
    End Sub

    Public Sub New(ByVal InnerException As Exception, ByVal Source As IMessageSource)
        MyBase.New("MessageSourceTimeout", InnerException)
        mMessageSource = Source
    End Sub
End Class
