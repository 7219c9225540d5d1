Namespace PriteLix.Support

    ''' <summary>
    ''' A dictionary that keeps its entries in the order they were added, so Keys and Values run
    ''' in that order. Item(key) returns Nothing for an unknown key and setting it adds the key;
    ''' Item(position) and Index/Key read the entry at a zero-based position.
    ''' </summary>
    <Serializable()> _
    Public Class KeyedList
        Inherits System.Collections.Specialized.OrderedDictionary

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Function ContainsKey(ByVal key As Object) As Boolean
            Return Contains(key)
        End Function

        ''' <summary>The value at a zero-based position.</summary>
        Public Function Index(ByVal position As Integer) As Object
            Return Item(position)
        End Function

        ''' <summary>The key at a zero-based position.</summary>
        Public Function Key(ByVal position As Integer) As Object
            Dim allKeys(Count - 1) As Object
            Keys.CopyTo(allKeys, 0)
            Return allKeys(position)
        End Function

        Public Function IGetEnumerator() As IEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
