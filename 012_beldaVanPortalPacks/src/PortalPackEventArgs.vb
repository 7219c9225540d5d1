' Event arguments holding either a text message or an exception; the constructor chosen fixes
' which one Message reports.
Imports System

Public Class PortalPackEventArgs
    Inherits EventArgs

    Dim IsMessage As Boolean = False
    Dim _Message As String = ""
    Dim _e As Exception

    Sub New(ByVal ae As Exception)
		IsMessage = False
		_e = ae
    End Sub

    Sub New(ByVal aMessage As String)
		IsMessage = True
		_Message = aMessage
    End Sub

    Public Property Message() As String
        Get
            If IsMessage Then
                Return (_Message)
            Else
                ' Joins the exception's message and stack trace with one space.
                Return (_e.Message & " " & _e.StackTrace)
            End If
        End Get
        Set(ByVal Value As String)
            ' Get returns this only for objects built from a string.
            _Message = Value
        End Set
    End Property

    Public Property e() As Exception

        Get
            Return (_e)
        End Get

        Set(ByVal Value As Exception)
            _e = Value
        End Set

    End Property


End Class
