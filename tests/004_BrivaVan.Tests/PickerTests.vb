Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web
Imports Xunit

''' <summary>The colour picker rendered behind its licence check, which refuses every picker here.</summary>
Public Class PickerBehindLicence
    Inherits Omnipotent.OPColorPicker

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        RenderBeginTag(writer)
        RenderContents(writer)
        RenderEndTag(writer)
    End Sub
End Class

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the colour control on a page of its own, then posts it back with its view state and the fields given, as
    ''' the browser sends them; returns the control's Text.
    ''' </summary>
    Public Function PostColorControl(ByVal fields As String) As String
        Dim viewState As String = Regex.Match(Run("beldaVan/Support/ColorControl.ascx", "")(1), "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
        Dim page As New ControlPage("~/beldaVan/Support/ColorControl.ascx")
        page.ProcessRequest(NewContext("default.aspx", "__VIEWSTATE=" & HttpUtility.UrlEncode(viewState) & "&" & fields, New StringWriter))
        Return CType(page.FindControl("box"), beldaVan.Support.ColorControl).Text
    End Function
End Class

''' <summary>The colour and style pickers of the site's support controls, started and rendered in a page.</summary>
Public Class PickerTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly _site As HostFixture

    Public Sub New(ByVal site As HostFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' The colour control sets its picker's type on the first request; a plain browser gets the colour list, which runs
    ''' the pick script when its selection changes: it copies the picker's value into the text box by the ids they are
    ''' rendered with, and that colour posted back is the control's Text.
    ''' </summary>
    <Fact>
    Public Sub ColorControlOffersThePickersColoursToItsTextBox()
        Dim html As String = _site.Host.Run("beldaVan/Support/ColorControl.ascx", "")(1)
        Assert.Contains("<select id=""box_opc_fill"" onfocus=""drop()""", html)
        Assert.Contains("name=""_box_opc_fill""", html)
        Assert.Contains("<option selected=""selected"" value=""none"">", html)
        Assert.Contains("<option value=""#FF0000"">", html)
        Assert.Contains("id=""box_theColor""", html)
        Assert.Contains("onchange=""document.getElementById(&#39;box_theColor&#39;).value = document.getElementById(&#39;box_opc_fill&#39;).value", html)
        Assert.Equal("FF0000", _site.Host.PostColorControl("box$theColor=%23FF0000&_box_opc_fill=%23FF0000"))
    End Sub

    ''' <summary>The style picker as CssControl.ascx declares it (the control's own start ends at the data layer's licence check).</summary>
    <Fact>
    Public Sub CssControlsStylePickerRendersItsDeclaredStyle()
        Dim html As String = _site.Host.Run("beldaVan/Support/CssControl.ascx#osp", "")(1)
        Assert.Contains("displaystyle=""WYSIWYG"" includeblockformats=""False"" includecssstyles=""False"" includelist=""True"" includedefault=""True""", html)
        Assert.Contains("<table id=""osp_content""", html)
    End Sub

End Class
