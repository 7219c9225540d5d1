Public Class AlwaysSignaledWaitHandle

    ' This class is used internally as a result from certain interface functions

    Private Shared ReadOnly WaitObj As New System.Threading.ManualResetEvent(True)

    Public Shared ReadOnly Property Handle() As System.Threading.WaitHandle
        Get
            WaitObj.Set()
            Return WaitObj
        End Get
    End Property

End Class
