Imports System.Data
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

    <Fact>
    Public Sub ARecordFormattedAsAnObjectShowsItsID()
        Dim file As New ConfigFile : file.IDConfigFile = 41
        Dim language As New Language : language.IDLanguage = 42
        Dim state As New PageState : state.IDPageState = 43
        Dim roles As New UserRoles : roles.IDUserRoles = 44
        Dim pages As New ConfigPages : pages.IDConfigPages = 45
        Dim skins As New Skins : skins.IDSkins = 46
        Assert.Equal("41 42 43 44 45 46 12", String.Format("{0} {1} {2} {3} {4} {5} {6}", file, language, state, roles, pages, skins, NewReviewer()))
    End Sub

    Private Shared Function WithProperties(Of T As Base)(ByVal record As T) As T
        record.Properties = New Properties(GetType(T).Name)
        Return record
    End Function

    <Fact>
    Public Sub APreviewBagWithoutADataSetIsReadOnly()
        Dim none As DataSet = Nothing
        Assert.True(WithProperties(New ConfigFile).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New ConfigPages).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New ModuleDef).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New Reviewer).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New Skins).ToPreviewBag(none).IsReadOnly)
        Assert.True(WithProperties(New UserRoles).ToPreviewBag(none).IsReadOnly)
    End Sub

    <Fact>
    Public Sub FieldsComeBackFromTheDataSet()
        Dim body As Byte() = {1, 2, 3}
        Dim sp As New ConfigSP(5, 6, "title", "name", 1, 2, 3, #1/2/2020#, "text", body)
        Dim spCopy As New ConfigSP
        Assert.True(spCopy.FromDataSet(sp.ToDataSet()))
        Assert.Equal(body, spCopy.spBody)

        Dim setting As New ConfigSettings(7, 8, "title", "name", "text", 1, "value", 1, #1/2/2020#, 0, 1, 0, 0, 0)
        Dim settings(0) As ConfigSettings
        Assert.True(setting.FromDataSet(setting.ToDataSet(), settings))
        Assert.Equal(1, settings(0).IsNewer)

        Dim element As New Elements : element.IDElements = 9
        Dim elements(0) As Elements
        Assert.True(element.FromDataSet(element.ToDataSet(), elements))
        Assert.Equal(9, elements(0).IDElements)
    End Sub

    <Fact>
    Public Sub PropertyChangedHandlerCanRefuseAChange()
        Dim r As Reviewer = NewReviewer()
        AddHandler r.PropertyChanged, Sub(sender As Object, e As TransportPropertyEventArgs) e.Cancel = True
        r.Notes = "changed"
        Assert.Equal("checked", r.Notes)
    End Sub

End Class
