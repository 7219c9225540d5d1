' Message source that always reports a message as ready, while each retrieval returns Nothing.
Imports Ralnorix.StateCoder

Public Class AlwaysTrueMessageSource
  Inherits GenericMessageSourceBase

    Public Overrides ReadOnly Property MessageReady() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function RetrieveMessage() As Object
        Return Nothing
    End Function
End Class
