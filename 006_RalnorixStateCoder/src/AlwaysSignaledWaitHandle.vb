Public Class AlwaysSignaledWaitHandle

    ' This class is used internally as a result from certain interface functions

    Private Shared WaitObj As System.Threading.ManualResetEvent = New System.Threading.ManualResetEvent(True)

    Public Shared ReadOnly Property Handle() As System.Threading.WaitHandle
        Get
            If WaitObj Is Nothing Then
                WaitObj = New System.Threading.ManualResetEvent(True)
            Else
                WaitObj.Set()
            End If
            Return WaitObj
        End Get
    End Property

End Class
