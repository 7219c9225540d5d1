Imports System.Data
Imports beldaVan.Cache
Imports beldaVan.Core.Support
Imports Xunit

Public Class CacheKeyAndDefinitionTests

    <Fact>
    Public Sub GetDSKeepsCallsWithANothingParameterApart()
        Dim cache As New CacheManager(3)
        AddHandler cache.ReadDS, Sub(FunctionName As String, Table As String, expInfo As expParamters, ByRef ex As Exception, Parameters As funcParameters)
                                     Dim ds As New DataSet
                                     ds.Tables.Add("T").Columns.Add("Arg")
                                     ds.Tables(0).Rows.Add(Parameters(1).Value)
                                     cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), ds)
                                 End Sub

        Dim first As DataSet = cache.GetDS("GetParts", "Parts", Nothing, False, Nothing, 1)
        Dim second As DataSet = cache.GetDS("GetParts", "Parts", Nothing, False, Nothing, 2)
        Assert.Equal("1", first.Tables(0).Rows(0)("Arg"))
        Assert.Equal("2", second.Tables(0).Rows(0)("Arg"))
    End Sub

    <Fact>
    Public Sub GlobalTypeTitleOfOneCallerStaysOutOfTheCache()
        Dim cache As New CacheManager(4)
        AddHandler cache.ReadDS, Sub(FunctionName As String, Table As String, expInfo As expParamters, ByRef ex As Exception, Parameters As funcParameters)
                                     Dim ds As New DataSet
                                     ds.Tables.Add("T").Columns.Add("aNumber", GetType(Integer))
                                     ds.Tables(0).Columns.Add("Title")
                                     ds.Tables(0).Rows.Add(-1, "None")
                                     cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), ds)
                                 End Sub

        Assert.Equal("Pick one", cache.GetGlobalTypeDS(9, -2, False, True, "Pick one").Tables(0).Rows(0)("Title"))
        Assert.Equal("None", cache.GetGlobalTypeDS(9, -2, False, True, Nothing).Tables(0).Rows(0)("Title"))
        Assert.Equal("Pick one", cache.GetGlobalTypeDS(9, -1, False, True, "Pick one").Tables(0).Rows(0)("Title"))
        Assert.Equal("None", cache.GetGlobalTypeDS(9, -1, False, True, Nothing).Tables(0).Rows(0)("Title"))
    End Sub

    <Fact>
    Public Sub DefinitionsAfterACommentAreRead()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "<configuration><appSettings><objectDefinitions><user><!-- names -->" & _
            "<name title=""Name"" description=""Full name"" category=""Main"" /><mail title=""Mail"" /></user>" & _
            "</objectDefinitions></appSettings></configuration>")
        Dim defs As New Properties("user", file)
        IO.File.Delete(file)

        Assert.Equal("Name", defs("name").Title)
        Assert.Equal("Mail", defs("mail").Title)
    End Sub

End Class
