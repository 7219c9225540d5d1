''' <summary>
''' Represents a state that is generated at runtime from set parameters.
''' use this class to assign special actions to states
''' </summary>
Public MustInherit Class DynamicState
    Inherits State

    ''' <summary>
    ''' Returned by ToString in place of the type name, so several states of one class can be
    ''' told apart by name.
    ''' </summary>
    Private mystatename As String

    ''' <summary>
    ''' Constructor. Sets the name of the specific instance of this state
    ''' </summary>
    ''' <param name="StateName">The name of the state to use. This value
    ''' will be returned from the ToString method.</param>
    ''' <remarks>Every dynamic state with different code in at least one of the
    ''' state events must have a different, unique name.</remarks>
    Public Sub New(ByVal StateName As String)
        ' The name is stored as given; a Nothing name makes ToString return Nothing.
        mystatename = StateName
    End Sub

    ''' <summary>
    ''' Allows dynamic states in a state machine to be identified
    ''' using a meaningful name.
    ''' </summary>
    ''' <returns>String that represents this state.</returns>
    ''' <remarks>The State name as set in the constructor.
    ''' Do not override.</remarks>
    Public NotOverridable Overrides Function ToString() As String
        ' Sealed so that subclasses cannot change the name a state is identified by.
        Return mystatename
    End Function
End Class
