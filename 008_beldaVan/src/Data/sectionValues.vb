' Stores values under lower-cased keys, each wrapped in a sectionValue that records its section
' and type. Every write and lookup lower-cases the key, so "Db.Host" and "db.host" share one
' entry. A lookup of an absent key returns a fresh sectionValue built from the fallback without
' storing it. The Count overloads scan every entry to tally by section or by type.
Imports beldaVan.Core.Support

Namespace Data
Public Class sectionValues
    Inherits InsensitiveHash

    Default Public ReadOnly Property Read(ByVal Key As String, Optional ByVal returnVal As Object = Nothing) As Object
        Get
            If ContainsKey(Key.ToLower) Then
                Return DirectCast(MyBase.Item(Key.ToLower), sectionValue).Value
            Else
                ' The fallback is wrapped and its Value returned, but nothing is added, so later
                ' lookups still miss.
                Return New sectionValue(Key.ToLower, returnVal).Value
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property Item(ByVal Key As String, Optional ByVal returnVal As Object = Nothing) As sectionValue
        Get
            If ContainsKey(Key.ToLower) Then
                Return DirectCast(MyBase.Item(Key.ToLower), sectionValue)
            Else
                Return New sectionValue(Key.ToLower, returnVal)
            End If
        End Get
    End Property

    Public Overloads Sub Add(ByVal key As String, ByVal value As Object)
        ' The section is the text before the first dot, so "Db.Host" gives "Db". A key without a
        ' dot is its own section.
        Dim sectionName As String = key.Split("."c)(0)
        If ContainsKey(key.ToLower) Then
            MyBase.Item(key.ToLower) = New sectionValue(key.ToLower, value)
        Else
            MyBase.Add(key.ToLower, New sectionValue(key.ToLower, value))
        End If
        ' This runs after both branches, so replaced and new entries both get the section, which
        ' the two-argument constructor does not take.
        DirectCast(MyBase.Item(key.ToLower), sectionValue).Section = sectionName
    End Sub

    Public Overloads Sub Add(ByVal key As String, ByVal value As Object, ByVal Type As sectionType, Optional ByVal Section As String = Nothing)
        Dim sectionName As String = key.Split("."c)(0)
        ' An explicit section overrides the dot prefix.
        If IsNothing(Section) Then Section = sectionName
        If ContainsKey(key.ToLower) Then
            MyBase.Item(key.ToLower) = New sectionValue(key.ToLower, value, Type, Section)
        Else
            MyBase.Add(key.ToLower, New sectionValue(key.ToLower, value, Type, Section))
        End If
    End Sub

    ''' <summary>
    ''' The given sectionValue is stored as is. Its own name and section are not changed to match
    ''' the key.
    ''' </summary>
    Public Overloads Sub Add(ByVal key As String, ByVal value As sectionValue)
        If ContainsKey(key.ToLower) Then
            MyBase.Item(key.ToLower) = value
        Else
            MyBase.Add(key.ToLower, value)
        End If
    End Sub

    Public Overloads ReadOnly Property Count(ByVal Section As String) As Integer
        Get
            Dim ret As Integer = 0
            For Each key As String In MyBase.Keys
                ' The comparison ignores case, so "DB" counts entries whose section is "db".
                If (CType(MyBase.Item(key), sectionValue).Section.ToLower = Section.ToLower) Then
                    ret += 1
                End If
            Next
            Return ret
        End Get
    End Property

    Public Overloads ReadOnly Property Count(ByVal Type As sectionType) As Integer
        Get
            Dim ret As Integer = 0
            For Each key As String In MyBase.Keys
                If (CType(MyBase.Item(key), sectionValue).Type = Type) Then
                    ret += 1
                End If
            Next
            Return ret
        End Get
    End Property
End Class
End Namespace
