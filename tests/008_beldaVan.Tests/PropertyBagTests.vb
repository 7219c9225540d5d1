Imports System.Windows.Forms
Imports beldaVan.Core.Support
Imports Xunit

Public Class PropertyBagTests

    <Fact>
    Public Sub PropertyGridReadsAndWritesTheSpecs()
        Dim bag As New PropertyBag
        bag.Properties.Add(New PropertySpec("Notes", "Reviewer notes", GetType(String), "Review", "Free text"))
        bag.Properties.Add(New PropertySpec("Release", "Release", GetType(Integer), "Review", ""))
        bag.Properties("Notes").InitializeValues("first")
        bag.Properties("Release").InitializeValues(1)
        bag.DefaultProperty = "Notes"

        Using grid As New PropertyGrid
            grid.SelectedObject = bag
            Dim item As GridItem = FindItem(grid.SelectedGridItem, "Reviewer notes")
            Assert.NotNull(item)
            Assert.Equal("Reviewer notes", item.Label)
            Assert.Equal("first", item.Value)
            Assert.Equal("Review", item.PropertyDescriptor.Category)

            item.PropertyDescriptor.SetValue(bag, "second")
            Assert.Equal("second", bag.Properties("Notes").Value)
            Assert.Equal("first", bag.Properties("Notes").OrginalValue)
            Dim release = System.ComponentModel.TypeDescriptor.GetProperties(bag)("Release")
            Assert.Equal(GetType(Integer), release.PropertyType)
            Assert.Equal(5, release.Converter.ConvertFromString("5"))
            Assert.False(release.IsReadOnly)
            bag.IsReadOnly = True
            Assert.True(System.ComponentModel.TypeDescriptor.GetProperties(bag)("Release").IsReadOnly)
        End Using
    End Sub

    Private Shared Function FindItem(ByVal start As GridItem, ByVal label As String) As GridItem
        Dim root As GridItem = start
        While root.Parent IsNot Nothing
            root = root.Parent
        End While
        Return Find(root, label)
    End Function

    Private Shared Function Find(ByVal item As GridItem, ByVal label As String) As GridItem
        If item.Label = label AndAlso item.PropertyDescriptor IsNot Nothing Then Return item
        For Each child As GridItem In item.GridItems
            Dim found As GridItem = Find(child, label)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

End Class
