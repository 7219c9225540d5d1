Imports System.Data
Imports System.Threading
Imports beldaVan.Cache
Imports Xunit

Public Class CacheTests

    <Fact>
    Public Sub StoresItemsAndExpiresThem()
        Dim cache As New CacheManager(1)
        cache.Add("Lasting", "kept")
        cache.Add("Passing", "gone", New expParamters(ExpirationType.SlidingTime, TimeSpan.FromMilliseconds(200)))
        Assert.True(cache.Contains("lasting"))
        Assert.Equal("gone", cache("PASSING"))

        Thread.Sleep(500)
        Assert.False(cache.Contains("Passing"))
        Assert.Equal("kept", cache("Lasting"))
    End Sub

    <Fact>
    Public Sub GetDSAsksTheHostOnceAndKeepsTheResult()
        Dim cache As New CacheManager(2)
        Dim reads As Integer = 0
        AddHandler cache.ReadDS, Sub(FunctionName As String, Table As String, expInfo As expParamters, ByRef ex As Exception, Parameters As funcParameters)
                                     reads += 1
                                     Dim ds As New DataSet
                                     ds.Tables.Add("T").Columns.Add("Arg")
                                     ds.Tables(0).Rows.Add(Parameters(0).Value)
                                     cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), ds)
                                 End Sub
        Dim first As DataSet = cache.GetDS("GetThings", "Things", Nothing, False, 7)
        Dim second As DataSet = cache.GetDS("GetThings", "Things", Nothing, False, 7)
        Assert.Equal(1, reads)
        Assert.Same(first, second)
        Assert.Equal(7, first.Tables(0).Rows(0)("Arg"))

        cache.RemoveTable("THINGS")
        cache.GetDS("GetThings", "Things", Nothing, False, 7)
        Assert.Equal(2, reads)
    End Sub

End Class
