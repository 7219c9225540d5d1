Imports PriteLix.Support
Imports Xunit

Public Class BaseCollectionTests

    Private Class Items
        Inherits BaseCollection
    End Class

    <Fact>
    Public Sub ANumberFindsAndRemovesTheItemAddedUnderThatKey()
        Dim list As New Items
        list.Add("five", "5")
        list.Add("six", "6")
        Assert.True(list.IsExist(5))
        Assert.True(list.Remove(5))
        Assert.False(list.IsExist("5"))
        Assert.Equal(1, list.Count)
    End Sub

    <Fact>
    Public Sub RemovingByPositionAlsoDropsTheKey()
        Dim list As New Items
        list.Add("first item", "a")
        list.Add("second item", "b")
        Assert.True(list.Remove(1, False))
        Assert.False(list.IsExist("a"))
        Assert.True(list.IsExist("b"))
        Assert.Equal(1, list.Count)
    End Sub

    <Fact>
    Public Sub PositionZeroDoesNotExist()
        Dim list As New Items
        list.Add("first item", "a")
        Assert.False(list.IsExist(0, False))
        Assert.True(list.IsExist(1, False))
    End Sub

End Class
