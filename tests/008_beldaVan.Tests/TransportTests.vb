Imports System.IO
Imports System.Xml.Serialization
Imports beldaVan.Core.Support
Imports beldaVan.Transport
Imports Xunit

Public Class TransportTests

    Private Shared Function NewReviewer() As Reviewer
        Dim r As New Reviewer(12, #3/4/2020#, 34, 56, 2, 3, "checked", 1, #5/6/2021#, 78)
        r.Properties = New Properties("Reviewer")
        Return r
    End Function

    <Fact>
    Public Sub ReviewerRoundTripsThroughItsPropertyBag()
        Dim source As Reviewer = NewReviewer()
        Dim bag As PropertyBag = source.ToPropertyBag()
        Assert.Equal("IDReviewer", bag.DefaultProperty)
        bag.Properties("Notes").Value = "changed"

        Dim copy As New Reviewer
        copy.Properties = New Properties("Reviewer")
        Assert.True(copy.FromPropertyBag(bag))
        Assert.Equal(12, copy.IDReviewer)
        Assert.Equal(34, copy.ElementsID)
        Assert.Equal(56, copy.UsersID)
        Assert.Equal(78, copy.ModulesID)
        Assert.Equal(#3/4/2020#, copy.CreatedDate)
        Assert.Equal("changed", copy.Notes)
    End Sub

    <Fact>
    Public Sub ReviewerRoundTripsThroughXml()
        Dim serializer As New XmlSerializer(GetType(Reviewer))
        Dim writer As New StringWriter
        serializer.Serialize(writer, NewReviewer())
        Dim copy As Reviewer = CType(serializer.Deserialize(New StringReader(writer.ToString)), Reviewer)
        Assert.Equal(12, copy.IDReviewer)
        Assert.Equal(56, copy.UsersID)
        Assert.Equal("checked", copy.Notes)
        Assert.Equal(#5/6/2021#, copy.LastUpdated)
    End Sub

End Class
