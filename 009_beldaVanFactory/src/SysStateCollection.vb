' Gives a DynamicState, named at construction, a paired item store. Objects sit in a VB Collection
' under string keys, and a Hashtable mirrors the keys for existence checks. Add and both Remove
' overloads change the two stores together. Their failures, like those of IsExist, are cleared and
' returned as False without being published.
Imports Ralnorix.StateCoder
Imports beldaVan.Core
Imports beldaVan.Factory.Hub

Public MustInherit Class SysStateCollection
  Inherits DynamicState
  Implements IEnumerable, IDisposable

#Region " Constructor "
  Protected Sub New(ByVal uniqueStateName As String)
    MyBase.New(uniqueStateName)

    _Items = New Collection
    _Value = New Hashtable
  End Sub

  Public Sub ResetCollection()
    _Items = New Collection
    _Value = New Hashtable
  End Sub
#End Region

#Region " Declaration "
  Protected _Items As Collection
  Protected _Value As Hashtable
#End Region
    
#Region " Operations "
  Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
    If Key.Length = 0 Then Return False

    Try

      _Items.Add(obj, Key)
      ' A duplicate key makes _Items.Add throw first, so _Value is untouched. Otherwise the count
      ' after insertion is stored, for example 3 when the collection held 2.
      _Value.Add(Key, _Items.Count)
      Return True

    Catch 
      Err.Clear()
      Return False

    End Try
  End Function

  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property Count() As Integer
    Get
      If _Items Is Nothing Then _Items = New Collection
      Return _Items.Count
    End Get
  End Property
    
  Public Function IsExist(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
    Try
      If IsElements Then
        Return _Value.ContainsKey(IndexOrValue.ToString)
      Else
        If IndexOrValue <= _Items.Count And IndexOrValue >= 1 Then Return True
        Return False
      End If
    Catch 
      Return False
    End Try
  End Function

  Public Function IsExist(ByVal tValue As String) As Boolean
    Try
      Return _Value.ContainsKey(tValue)
    Catch 
      Return False
    End Try
  End Function
    
  ''' <summary>Remove element by key or by position!</summary>
  ''' <param name="IndexOrValue">can be a key or a position, based on IsElements</param>
  ''' <param name="IsElements">if boolean is true, remove using the key, false remove using the position of the elements</param>
  Public Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
    Try
      If IsElements Then
        If _Value.ContainsKey(IndexOrValue.ToString) Then
          _Items.Remove(IndexOrValue.ToString)
          _Value.Remove(IndexOrValue.ToString)

          Return True
        End If
      Else
        ' An out-of-range position that passes this check, such as 0, makes the lookup throw, and
        ' the catch turns that into False.
        If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
          Dim item As Object = _Items(IndexOrValue)
          ' Finds the key under which the object at that position was stored. If one object was
          ' added under several keys, the first matching key in Hashtable order is removed.
          ' Returning right after the change to _Value ends the enumeration of its keys.
          For Each k As Object In _Value.Keys
            If _Items(CStr(k)) Is item Then
              _Items.Remove(CStr(k))
              _Value.Remove(k)
              Return True
            End If
          Next
          Return False
        Else
          Return False
        End If
      End If
    Catch 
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

        Catch 
          Err.Clear()

        End Try
      Else
        Return False
      End If
    Catch 
      Err.Clear()
    End Try
  End Function

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    If _Items Is Nothing Then _Items = New Collection
    Return _Items.GetEnumerator
  End Function

  ''' <summary>
  ''' Afterwards, Count and GetEnumerator rebuild an empty _Items, but _Value stays Nothing until
  ''' ResetCollection, so key checks fall into their catch blocks and return False.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    _Items = Nothing
    _Value = Nothing
  End Sub
#End Region
End Class
