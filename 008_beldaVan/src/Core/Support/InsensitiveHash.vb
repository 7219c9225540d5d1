' Wraps Hashtable so that string keys are lower-cased before every lookup, store and membership
' test, which makes "Name" and "NAME" one entry. Keys of other types pass through unchanged. The
' indexer setters and Add overwrite an existing entry instead of failing, and a missing key reads
' back as Nothing.
Namespace Core.Support
Public Class InsensitiveHash
    Inherits Hashtable


    ''' <summary>
    ''' These members are Shadows, not Overrides, so code holding the object as a plain Hashtable
    ''' reaches the base members and skips the lower-casing.
    ''' </summary>
    Public Shadows Default Property Item(ByVal key As Object) As Object
        Get
            If TypeOf key Is String Then key = key.ToLower
            If MyBase.ContainsKey(key) Then
                Return MyBase.Item(key)
            End If
            Return Nothing
        End Get
        Set(ByVal value As Object)
            If TypeOf key Is String Then key = key.ToLower
            If MyBase.ContainsKey(key) Then
                MyBase.Item(key) = value
            Else
                MyBase.Add(key, value)
            End If
        End Set
    End Property

    Public Shadows Default Property Item(ByVal key As String) As Object
        Get
            key = key.ToLower
            If MyBase.ContainsKey(key) Then
                Return MyBase.Item(key)
            End If
            Return Nothing
        End Get
        Set(ByVal value As Object)
            key = key.ToLower
            If MyBase.ContainsKey(key) Then
                MyBase.Item(key) = value
            Else
                MyBase.Add(key, value)
            End If
        End Set
    End Property

    Public Shadows Function ContainsKey(ByVal key As Object) As Boolean
        If TypeOf key Is String Then
            key = key.ToLower
        End If
        Return MyBase.ContainsKey(key)
    End Function

    Public Shadows Function Contains(ByVal key As Object) As Boolean
        If TypeOf key Is String Then
            key = key.ToLower
        End If
        Return MyBase.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Unlike Hashtable.Add, a duplicate key replaces the stored value instead of throwing.
    ''' </summary>
    Public Overloads Sub Add(ByVal key As String, ByVal obj As Object)
        key = key.ToLower
        If MyBase.ContainsKey(key) Then
            MyBase.Item(key) = obj
        Else
            MyBase.Add(key, obj)
        End If
    End Sub
End Class

End Namespace
