Namespace beldaVan.EditMods

    ''' <summary>A page of a tab as EditPage lists and renumbers it; pages sort by PageOrder.</summary>
    Public Class PageItem
        Implements IComparable

        Public PageTitle As String
        Public IsVisible As Boolean
        Public ElementId As Integer
        Public TabID As Integer
        Public PageOrder As Integer

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return PageOrder.CompareTo(CType(obj, PageItem).PageOrder)
        End Function
    End Class

    ''' <summary>A module of a pane as EditPage renumbers it; modules sort by ModuleOrder.</summary>
    Public Class ModuleItem
        Implements IComparable

        Public ModuleOrder As Integer

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return ModuleOrder.CompareTo(CType(obj, ModuleItem).ModuleOrder)
        End Function
    End Class

End Namespace
