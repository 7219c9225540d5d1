''' <summary>
''' Event data that carries either a text message or an exception. Each constructor fills one and
''' leaves the other as an empty string or Nothing, and both stay settable afterwards.
''' </summary>
Public Class QuickPackEventArgs
    Inherits EventArgs

    Private _Message As String = ""

    Private _e As Exception
    Public Sub New(ByVal ae As Exception)
        MyBase.New()
        _e = ae
    End Sub
    Public Sub New(ByVal aMessage As String)
        MyBase.New()
        _Message = aMessage
    End Sub
    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal Value As String)
            _Message = Value
        End Set
    End Property

    Public Property e() As Exception
        Get
            Return _e
        End Get
        Set(ByVal Value As Exception)
            _e = Value
        End Set
    End Property
End Class
