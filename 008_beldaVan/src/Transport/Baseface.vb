Namespace Transport

    ''' <summary>
    ''' The state and events every transport object offers.
    ''' </summary>
    Public Interface Baseface
        Event PropertyChanged(ByVal sender As Object, ByVal e As TransportPropertyEventArgs)
        Event ErrorMessage(ByVal sender As Object, ByVal Ex As Exception)
        ReadOnly Property Valid() As Boolean
        Property ThrowErrors() As Boolean
        Property IsNew() As Boolean
        Property IsDirty() As Boolean
        Sub Validate()
    End Interface

End Namespace
