' Holds a task's editable values together with a flag that marks them read-only.
Namespace Task
Public Class TaskProperty

    Private _ReadOnly As Boolean
    Public Property IsReadOnly() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            _ReadOnly = Value
        End Set
    End Property
    Public PropertyValues As New TaskPropertyValues

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
End Namespace
