''' <summary>
''' Progress event data as the factory and its callers name it: the core interface, seen from
''' this namespace. Every event args class here implements it.
''' </summary>
Public Interface IEventable
    Inherits Core.IEventable
End Interface
