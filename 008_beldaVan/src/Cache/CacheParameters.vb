' Holds the parameter set used to build cache keys and the expiration settings used when caching.
' funcParameters stores funcParameter values by name or by position. Positions map through tOrder
' to generated internal keys, and FunctionKey joins the positional values into the key suffix that
' CacheManager.ReturnKey appends. expParamters records an expiration kind, the matching expiration
' object and an optional refresh action, which CacheManager.Add reads.
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Caching.Expirations
Imports beldaVan.Data
Namespace Cache
    Public Class funcParameters
        Inherits Hashtable

        ''' <summary>
        ''' Maps each position to its generated internal key. Named entries never appear here.
        ''' </summary>
        Private tOrder As New Hashtable
        ''' <summary>
        ''' A missing position returns a new funcParameter wrapping returnVal rather than Nothing,
        ''' so callers can read Value directly.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal order As Integer, Optional ByVal returnVal As Object = Nothing) As funcParameter
            Get
                If tOrder.ContainsKey(order) Then
                    If MyBase.ContainsKey(tOrder.Item(order)) Then
                        Return CType(MyBase.Item(tOrder.Item(order)), funcParameter)
                    Else
                        Return New funcParameter(returnVal)
                    End If
                Else
                    Return New funcParameter(returnVal)
                End If
            End Get
        End Property
        ''' <summary>
        ''' A missing name returns a new funcParameter wrapping returnVal.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal fldName As String, Optional ByVal returnVal As Object = Nothing) As funcParameter
            Get
                If MyBase.ContainsKey(fldName) Then
                    Return CType(MyBase.Item(fldName), funcParameter)
                Else
                    Return New funcParameter(returnVal)
                End If
            End Get
        End Property
        ''' <summary>
        ''' If the name already exists, its value is replaced.
        ''' </summary>
        Overloads Sub Add(ByVal fldName As String, ByVal value As Object)
            If MyBase.ContainsKey(fldName) Then
                MyBase.Item(fldName) = New funcParameter(value)
            Else
                MyBase.Add(fldName, New funcParameter(value))
            End If
        End Sub
        Overloads Sub Add(ByVal fldName As String, ByVal value As funcParameter)
            If MyBase.ContainsKey(fldName) Then
                MyBase.Item(fldName) = value
            Else
                MyBase.Add(fldName, value)
            End If
        End Sub

        ''' <summary>
        ''' Hides Hashtable.Count and counts positional entries only. For example, two positional
        ''' entries and one named entry give 2, while the base count is 3.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Dim CountVal As Integer = 0
                For Each Key As Object In tOrder.Keys
                    If TypeOf (Key) Is Int32 Then
                        CountVal += 1
                    End If
                Next
                Return CountVal
            End Get
        End Property

        ''' <summary>
        ''' Joins positional values in order, each prefixed with ":" and lowercased. For example,
        ''' order 0 -&gt; 5 and order 1 -&gt; "ABC" give ":5:abc", and no positional entries give
        ''' "". Orders are expected to run from 0 to Count-1. Any exception is passed on to the
        ''' caller, so no partial key is returned.
        ''' </summary>
        Public ReadOnly Property FunctionKey() As String
            Get
                Dim KeyVal As String = ""
                Dim vals(Count - 1) As String
                For Each Key As Object In tOrder.Keys
                    If TypeOf (Key) Is Int32 Then
                        ' Each value is placed by its position, so the hashtable's enumeration
                        ' order does not affect the key.
                        vals(CInt(Key)) = CType(MyBase.Item(tOrder.Item(Key)), funcParameter).ToString
                    End If
                Next
                Dim tCount As Integer
                For tCount = 0 To UBound(vals)
                    KeyVal += ":" & vals(tCount).ToLower
                Next
                Return KeyVal.ToLower
            End Get
        End Property

        Overloads Sub Add(ByVal order As Integer, ByVal value As Object)
            ' The generated key uses the counts at the time of the call. For example, on an empty
            ' set, position 0 gets ":unid:0:0" and position 1 gets ":unid:1:1". A position that is
            ' added again reuses its existing key, so its value is replaced.
            Dim myKey As String = ":unid:" & MyBase.Count & ":" & tOrder.Count
            If Not tOrder.ContainsKey(order) Then
                tOrder.Add(order, myKey)
            Else
                myKey = tOrder.Item(order)
            End If
            If MyBase.ContainsKey(myKey) Then
                MyBase.Item(myKey) = New funcParameter(value)
            Else
                MyBase.Add(myKey, New funcParameter(value))
            End If

        End Sub

        ''' <summary>
        ''' Same as the overload above, but the funcParameter is stored as given, without being
        ''' wrapped.
        ''' </summary>
        Overloads Sub Add(ByVal order As Integer, ByVal value As funcParameter)
            Dim myKey As String = ":unid:" & MyBase.Count & ":" & tOrder.Count
            If Not tOrder.ContainsKey(order) Then
                tOrder.Add(order, myKey)
            Else
                myKey = tOrder.Item(order)
            End If
            If MyBase.ContainsKey(myKey) Then
                MyBase.Item(myKey) = value
            Else
                MyBase.Add(myKey, value)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Wraps one parameter value, which FunctionKey turns into key text.
    ''' </summary>
    Public Class funcParameter
        Public Property Value() As Object
            Get
                Return _Value
            End Get
            Set(ByVal Value As Object)
                _Value = Value
            End Set
        End Property
        Private _Value As Object
        Public Sub New(ByVal Value As Object)
            _Value = Value
        End Sub
        ''' <summary>
        ''' Lowercased so keys built from parameters ignore case. A Nothing value gives "".
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Return Convert.ToString(_Value).ToLower
        End Function
    End Class

    ''' <summary>
    ''' With the default NotSet kind, CacheManager.Add stores the item without expiration settings.
    ''' </summary>
    Public Class expParamters
        Private _expType As ExpirationType = ExpirationType.NotSet
        Private _Priority As CacheItemPriority
        Private _ex As Exception
        Public Property Exception() As Exception
            Get
                Return _ex
            End Get
            Set(ByVal Value As Exception)
                _ex = Value
            End Set
        End Property
        Public Sub New()
            _expType = ExpirationType.NotSet
        End Sub
        ''' <summary>
        ''' Only the field for this kind is set. Expiration selects by expType, so aType must name
        ''' the same kind for this object to be returned.
        ''' </summary>
        Public Sub New(ByVal aType As ExpirationType, ByVal file As FileDependency)
            _expType = aType
            _file = file
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal abs As AbsoluteTime)
            _expType = aType
            _abs = abs
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal ext As ExtendedFormatTime)
            _expType = aType
            _ext = ext
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal slide As SlidingTime)
            _expType = aType
            _slide = slide
        End Sub
        ''' <summary>
        ''' The TimeSpan becomes a SlidingTime, which is returned only when expType is SlidingTime.
        ''' </summary>
        Public Sub New(ByVal aType As ExpirationType, ByVal timespan As TimeSpan)
            _expType = aType
            _slide = New SlidingTime(timespan)
        End Sub
        ''' <summary>
        ''' Each of these constructors chains to the matching one above and then adds the refresh
        ''' action.
        ''' </summary>
        Public Sub New(ByVal aType As ExpirationType, ByVal file As FileDependency, ByRef notifyClass As CacheRefreshAction)
            Me.New(aType, file)
            _ClassNotify = notifyClass
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal abs As AbsoluteTime, ByRef notifyClass As CacheRefreshAction)
            Me.New(aType, abs)
            _ClassNotify = notifyClass
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal ext As ExtendedFormatTime, ByRef notifyClass As CacheRefreshAction)
            Me.New(aType, ext)
            _ClassNotify = notifyClass
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal slide As SlidingTime, ByRef notifyClass As CacheRefreshAction)
            Me.New(aType, slide)
            _ClassNotify = notifyClass
        End Sub
        Public Sub New(ByVal aType As ExpirationType, ByVal timespan As TimeSpan, ByRef notifyClass As CacheRefreshAction)
            Me.New(aType, timespan)
            _ClassNotify = notifyClass
        End Sub

        Public Property expType() As ExpirationType
            Get
                Return _expType
            End Get
            Set(ByVal Value As ExpirationType)
                _expType = Value
            End Set
        End Property
        Public ReadOnly Property Priority() As CacheItemPriority
            Get
                Return _Priority
            End Get
        End Property
        Private _file As FileDependency
        Private _abs As AbsoluteTime
        Private _ext As ExtendedFormatTime
        Private _slide As SlidingTime
        ''' <summary>
        ''' Returns Nothing for NotSet or any kind not listed here.
        ''' </summary>
        Public ReadOnly Property Expiration() As Object
            Get
                Select Case expType
                    Case ExpirationType.AbsoluteTime
                        Return _abs
                    Case ExpirationType.ExtendedFormat
                        Return _ext
                    Case ExpirationType.FileDependency
                        Return _file
                    Case ExpirationType.SlidingTime
                        Return _slide
                End Select
            End Get
        End Property
        Private _ClassNotify As CacheRefreshAction
        Public Property ClassNotify() As CacheRefreshAction
            Get
                Return _ClassNotify
            End Get
            Set(ByVal Value As CacheRefreshAction)
                _ClassNotify = Value
            End Set
        End Property

    End Class
End Namespace
