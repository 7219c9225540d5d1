Namespace Transport
    Partial Public MustInherit Class Base

        Private _ID As Integer

        ''' <summary>
        ''' The record's key. Each transport class overrides it with its own ID field.
        ''' </summary>
        Public Overridable Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal Value As Integer)
                _ID = Value
            End Set
        End Property

    End Class
End Namespace
