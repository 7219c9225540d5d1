''' <summary>
''' An indexer that turns the integer into a string key, checks that key in the hashtable, and then
''' fetches the matching item from the collection. It returns Nothing when the key is missing or
''' when either lookup throws.
''' </summary>
Public Class ConfigItems
    Inherits SysCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Default Public ReadOnly Property Config(ByVal EnumValue As Integer) As ConfigItem
        Get
            Try
                If (_Value.ContainsKey(CStr(EnumValue)) = True) Then
                    Return CType(_Items.Item(CStr(EnumValue)), ConfigItem)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
End Class
