''' <summary>
''' Marks a state class as the initial state of a state machine.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Public Class InitialStateAttribute
    Inherits Attribute

End Class

''' <summary>
''' Marks a state class as a final state of a state machine.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Public Class FinalStateAttribute
    Inherits Attribute

End Class

''' <summary>
''' Names a state type that a state machine contains.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)> _
Public Class ContainsStateAttribute
    Inherits Attribute

    Private mystatename As String

    Public Sub New(ByVal StateTypeName As String)
        Name = StateTypeName
    End Sub

    Public Sub New(ByVal StateType As Type)
        Name = StateType.FullName
    End Sub

    ''' <summary>
    ''' Gets or sets the full type name of the state.
    ''' </summary>
    Public Property Name() As String
        Get
            Return mystatename
        End Get
        Set(ByVal value As String)
            mystatename = value
        End Set
    End Property

    ''' <summary>
    ''' Locates the named state type in the loaded assemblies, creates
    ''' an instance of it and attaches it to the machine.
    ''' </summary>
    ''' <param name="StateType">Set to 1 for an initial state, 2 for a final state.</param>
    ''' <param name="machine">The state machine that owns the state.</param>
    ''' <returns>The new state object.</returns>
    Public Function LoadStateObject(ByRef StateType As Integer, ByVal machine As StateMachineBase) As State
        ' The name must be one Assembly.GetType can resolve, such as a namespace-qualified
        ' type name. The first loaded assembly that contains it wins.
        Dim asm As System.Reflection.Assembly
        Dim assemblies() As System.Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies()
        Dim attributes() As Object
        Dim newstate As State
        Dim foundtype As Type = Nothing
        Dim attr As Object

        For Each asm In assemblies
            foundtype = asm.GetType(mystatename)
            If Not foundtype Is Nothing Then Exit For
        Next

        If foundtype Is Nothing Then
            Throw New StateInvalidException(mystatename)
        End If
        ' A type that exists but does not derive from State is rejected the same way as a
        ' missing one.
        If Not foundtype.IsSubclassOf(GetType(State)) Then
            Throw New StateInvalidException(mystatename)
        End If

        ' StateType is ByRef and is not reset, so with neither attribute present it keeps the
        ' caller's value. Having both attributes throws InitialAndEndMatch in either order.
        Dim seenfinal As Boolean = False
        attributes = foundtype.GetCustomAttributes(False)
        For Each attr In attributes
            If TypeOf attr Is InitialStateAttribute Then
                If seenfinal Then Throw New StateException("InitialAndEndMatch")
                StateType = 1
            End If
            If TypeOf attr Is FinalStateAttribute Then
                If StateType = 1 Then Throw New StateException("InitialAndEndMatch")
                seenfinal = True
                StateType = 2
            End If
        Next

        ' Activator.CreateInstance needs a public parameterless constructor on the state type
        ' and throws otherwise.
        newstate = DirectCast(Activator.CreateInstance(foundtype), State)
        ' The parameterless construction leaves the machine unset, so this first SetMachine
        ' call succeeds.
        newstate.SetMachine(machine)
        Return newstate
    End Function
End Class
