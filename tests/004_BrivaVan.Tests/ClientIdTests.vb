Imports Xunit

''' <summary>The ids the site's client scripts look up are the ids its elements are rendered with.</summary>
Public Class ClientIdTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' The colour box's pick script copies the picker's value into the text box by their ids (a postback, where the
    ''' box keeps the picker's restored type).
    ''' </summary>
    <Fact>
    Public Sub ColourPickScriptFindsTheTextBox()
        Dim output As String = _site.Host.Run("beldaVan/Support/ColorControl.ascx", "__EVENTTARGET=")(1)
        Assert.Contains("id=""box_theColor""", output)
        Assert.Contains("document.getElementById(&#39;box_theColor&#39;).value = document.getElementById(&#39;box_opc_fill&#39;).value", output)
    End Sub
End Class
