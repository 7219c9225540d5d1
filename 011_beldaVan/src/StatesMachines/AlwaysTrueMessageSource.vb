' Always reports a message as ready and hands back Nothing, so a state machine polling this source
' never waits for one.
Imports beldaVan.Support.Controls
Imports Microsoft.ApplicationBlocks.Updater
Imports htmlBELDANIA

Namespace StatesMachines
    Public Class AlwaysTrueMessageSource
        Inherits Ralnorix.StateCoder.GenericMessageSourceBase
        Public Overrides ReadOnly Property MessageReady() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Function RetrieveMessage() As Object
            Return Nothing
        End Function
    End Class
End Namespace
