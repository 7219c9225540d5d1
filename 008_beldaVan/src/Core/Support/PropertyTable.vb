Namespace Core.Support

    ''' <summary>
    ''' Keeps values in its own hash table keyed by property name; a name never set reads back as
    ''' Nothing.
    ''' </summary>
    Public Class PropertyTable
        Inherits PropertyBag
        Private propValues As New Hashtable()
        Default Public Property Item(ByVal key As String) As Object
            Get
                Return propValues((key))
            End Get
            Set(ByVal Value As Object)
                propValues((key)) = Value
            End Set
        End Property

        ' This version of getting values simply has the base
        ' class read them from the hash table on-demand.
        Protected Overrides Sub OnGetValue(ByRef e As PropertySpecEventArgs)
            ' Filled in before the base call so that base handlers see the stored value.
            e.newValue = propValues((e.aProperty.Name))
            MyBase.OnGetValue(e)
        End Sub
        Protected Overrides Sub OnSetValue(ByRef e As PropertySpecEventArgs)
            propValues((e.aProperty.Name)) = e.newValue
            MyBase.OnSetValue(e)
        End Sub
    End Class

End Namespace
