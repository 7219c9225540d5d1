Imports System.IO
Imports System.Web.UI
Imports PriteLix.WebControls
Imports Xunit

Public Class ControlTests

    ''' <summary>Creates the child controls as a page does before it renders, then renders.</summary>
    Private Shared Function Render(ByVal control As Control) As String
        control.FindControl("none")
        Dim text As New StringWriter
        control.RenderControl(New HtmlTextWriter(text))
        Return text.ToString()
    End Function

    <Fact>
    Public Sub FlashControlRendersTheMovie()
        Dim flash As New FlashControl
        flash.ID = "intro"
        flash.FileUrl = "intro.swf"
        flash.Width = 200
        flash.Height = 100
        Dim html As String = Render(flash)
        Assert.Contains("<PARAM NAME=""MOVIE"" VALUE=""intro.swf"">", html)
        Assert.Contains("<EMBED SRC=""intro.swf"" WIDTH=""200"" HEIGHT=""100""", html)
        Assert.EndsWith("</EMBED></OBJECT>", html)
    End Sub

    <Fact>
    Public Sub FlashControlWritesTheQualityByNameInTheEmbedToo()
        Dim flash As New FlashControl
        flash.FileUrl = "intro.swf"
        flash.Quality = FlashQuality.AutoLow
        Dim html As String = Render(flash)
        Assert.Contains("<PARAM NAME=""QUALITY"" VALUE=""AutoLow"">", html)
        Assert.Contains(" QUALITY=""AutoLow"" ", html)
    End Sub

    Private Class ScriptOnAPage
        Inherits Script

        Public Sub RunPreRender()
            OnPreRender(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub ScriptRaisesItsPreRenderEvent()
        Dim script As New ScriptOnAPage
        Dim raised As Boolean = False
        AddHandler script.PreRender, Sub(s, e) raised = True
        script.RunPreRender()
        Assert.True(raised)
    End Sub

    <Fact>
    Public Sub JavaRendersTheAppletWithItsParameters()
        Dim applet As New Java
        applet.Code = "Clock.class"
        applet.Width = "120"
        applet.Parameters.Add("color", "blue")
        Assert.Equal("<APPLET CODE=""Clock.class"" WIDTH=""120"" MAYSCRIPT ><PARAM NAME=""color"" VALUE=""blue""></APPLET>", Render(applet))
    End Sub

End Class
