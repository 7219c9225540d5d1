' Combines a StateMachine with a keyed item store. A VB Collection holds the objects under string
' keys, and a Hashtable mirrors those keys so existence checks can read it while counting and
' enumeration read the Collection. Add, Remove and ResetCollection change both stores together,
' whereas the Items setter replaces only the Collection. The state-machine properties here just
' forward to the base. Dispose releases the base first and then drops both stores.
Imports Ralnorix.StateCoder
Imports beldaVan.Factory.Hub
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public MustInherit Class SysCollection
    Inherits StateMachine
    Implements IEnumerable

#Region "   Constructor "
    ''' <summary>
    ''' Each constructor builds both stores right after the base constructor, so a new instance
    ''' starts with an empty, non-Nothing _Items and _Value.
    ''' </summary>
    Protected Sub New()
        MyBase.New()

        _Items = New Collection
        _Value = New Hashtable
    End Sub

    Protected Sub New(ByVal flags As StateMachineFlags)
        MyBase.New(flags)

        _Items = New Collection
        _Value = New Hashtable
    End Sub

    Protected Sub New(ByVal flags As StateMachineFlags, ByVal States() As DynamicState)
        MyBase.New(flags, States)

        _Items = New Collection
        _Value = New Hashtable
    End Sub

    ''' <summary>
    ''' Replaces both stores with empty ones and leaves the state machine alone; it is also what
    ''' restores _Value after Dispose.
    ''' </summary>
    Public Sub ResetCollection()
        _Items = New Collection
        _Value = New Hashtable
    End Sub
#End Region

#Region "   Declaration "
    ''' <summary>
    ''' _Items holds the objects by key and by 1-based position. _Value maps each key to the item
    ''' count at the moment it was added, and the code here reads only its keys.
    ''' </summary>
    Protected _Items As Collection
    Protected _Value As Hashtable
#End Region

#Region "   Properties "
    ''' <summary>
    ''' Browsable(False) keeps these forwarded members out of designer property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property EndStateName() As String
        Get
            Return MyBase.EndStateName
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property MessageReady() As Boolean
        Get
            Return MyBase.MessageReady
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads WriteOnly Property ActiveMessageSource() As Ralnorix.StateCoder.IMessageSource
        Set(ByVal Value As Ralnorix.StateCoder.IMessageSource)
            MyBase.ActiveMessageSource = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property ActiveMessageSources() As Ralnorix.StateCoder.IMessageSource()
        Get
            Return MyBase.ActiveMessageSources
        End Get
        Set(ByVal Value As Ralnorix.StateCoder.IMessageSource())
            MyBase.ActiveMessageSources = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overridable Overloads Property LastException() As System.Exception
        Get
            Return MyBase.LastException
        End Get
        Set(ByVal Value As System.Exception)
            MyBase.LastException = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Name() As String
        Get
            Return MyBase.Name
        End Get
        Set(ByVal Value As String)
            MyBase.Name = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property MessageReadySignal() As System.Threading.WaitHandle
        Get
            Return MyBase.MessageReadySignal
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overridable Overloads ReadOnly Property MessageSourceOptions() As Ralnorix.StateCoder.MessageSourceFlags
        Get
            Return MyBase.MessageSourceOptions
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property WaitExpiration() As Date
        Get
            Return MyBase.WaitExpiration
        End Get
        Set(ByVal Value As Date)
            MyBase.WaitExpiration = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Items() As Collection
        Get
            Return _Items
        End Get
        Set(ByVal Value As Collection)
            _Items = Value
        End Set
    End Property
#End Region

#Region "   Operations "
    Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
        If Key.Length = 0 Then Return False

        Try

            _Items.Add(obj, Key)
            ' Storing into _Items first means a duplicate key throws before _Value is touched. The
            ' stored number is the count after insertion, so adding to a collection of 2 records
            ' 3.
            _Value.Add(Key, _Items.Count)
            Return True

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
            Return False
        End Try
    End Function

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
        Get
            Try
                ' Rebuilds an empty _Items if Dispose or the Items setter left it Nothing.
                If _Items Is Nothing Then
                    _Items = New Collection
                End If

                Return _Items.Count

            Catch ex As Exception
                Err.Clear()

            End Try
        End Get
    End Property

    ''' <summary>Remove element by key or by position!</summary>
    ''' <param name="IndexOrValue">can be a key or a position, based on IsElements</param>
    ''' <param name="IsElements">if boolean is true, remove using the key, false remove using the position of the elements</param>
    Public Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If IsElements Then
                ' The number is matched as text, so Remove(5) removes the item keyed "5". A
                ' missing key falls through to the default result, False.
                If _Value.ContainsKey(IndexOrValue.ToString) Then
                    _Items.Remove(IndexOrValue.ToString)
                    _Value.Remove(IndexOrValue.ToString)

                    Return True
                End If
            Else
                ' Collection positions start at 1, so a position of 0 passes this check but makes
                ' _Items.Remove throw, which ends in the catch.
                If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
                    ' The keys are copied first so that _Value can be edited afterwards without
                    ' enumerating it. After the positional removal, only the removed item's key is
                    ' missing from _Items, so only that key leaves _Value. For example, with keys
                    ' a, b and c, removing position 2 drops "b".
                    Dim keys As New ArrayList
                    For Each k As String In _Value.Keys
                        If _Items.Contains(k) Then keys.Add(k)
                    Next
                    _Items.Remove(IndexOrValue)
                    For Each k As String In keys
                        If Not _Items.Contains(k) Then _Value.Remove(k)
                    Next
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Errors are published, and the function then returns its default result, False.
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    Public Function Remove(ByVal ID As String) As Boolean
        Try
            If _Value.ContainsKey(ID) Then
                Try

                    _Items.Remove(ID)
                    _Value.Remove(ID)
                    Return True

                Catch ex As Exception
                    ' If _Items.Remove throws, _Value keeps the key and the function returns False
                    ' without publishing.
                    Err.Clear()

                End Try
            Else
                Return False
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    Public Function IsExist(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If IsElements Then
                Return _Value.ContainsKey(IndexOrValue.ToString)
            Else
                ' With 3 items, positions 1 to 3 are true, and 0 or 4 is false.
                If IndexOrValue <= _Items.Count And IndexOrValue >= 1 Then Return True
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsExist(ByVal tValue As String) As Boolean
        Try
            ' A Nothing key makes the Hashtable throw, which becomes False.
            Return _Value.ContainsKey(tValue)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        If _Items Is Nothing Then
            _Items = New Collection
        End If

        Return _Items.GetEnumerator
    End Function

    ''' <summary>
    ''' Count and GetEnumerator later rebuild an empty _Items, but _Value stays Nothing until
    ''' ResetCollection. Until then, Add, Remove and IsExist end in their catch blocks and return
    ''' False.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()

        _Items = Nothing
        _Value = Nothing
    End Sub
#End Region
End Class
