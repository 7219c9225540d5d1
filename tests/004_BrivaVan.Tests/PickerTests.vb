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
        Const control As String = "beldaVan/Support/ColorControl.ascx"
        Return CType(Show(control, PostBack(Show(control, "")(0), fields))(1), beldaVan.Support.ColorControl).Text
    End Function
End Class

''' <summary>The style picker rendered behind its licence check, which refuses every picker here.</summary>
Public Class StylePickerBehindLicence
    Inherits Omnipotent.OPStylePicker

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        RenderBeginTag(writer)
        RenderContents(writer)
        RenderEndTag(writer)
    End Sub
End Class

Partial Public Class SiteHost
    ''' <summary>
    ''' Shows the style control on a page of its own; given a style, posts it back as the browser does once the pick
    ''' script has run (the style in the hidden box and in the picker's fields; css: with the CSS styles box ticked).
    ''' Returns the output and the control's Text. The page helper it reads is made behind its licence check.
    ''' </summary>
    Public Function PickStyle(ByVal style As String, Optional ByVal css As Boolean = False) As String()
        Const control As String = "beldaVan/Support/CssControl.ascx"
        Dim result As Object() = Show(control, "")
        If style IsNot Nothing Then
            Dim index As Integer = Regex.Matches(CStr(result(0)), "<option value=""([^""]*)""").Cast(Of Match).ToList.FindIndex(Function(m) m.Groups(1).Value = style)
            result = Show(control, PostBack(result(0), "box$theStyle=" & HttpUtility.UrlEncode(style) & If(css, "&box$IncludeCSS=on", "") &
                "&box$osp=" & HttpUtility.UrlEncode(style) & "&_box_osp=" & HttpUtility.UrlEncode(style) & "&_*box_osp=" & index))
        End If
        Return New String() {CStr(result(0)), If(result(1) Is Nothing, "", CType(result(1), beldaVan.Support.CssControl).Text)}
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

    ''' <summary>
    ''' A plain browser gets the style control's list: the default entry, then the styles; a change of the list keeps the
    ''' picker's posted fields and runs the control's pick script, which copies the picked style into the hidden box.
    ''' </summary>
    <Fact>
    Public Sub CssControlOffersItsStylesWithThePickScript()
        Dim html As String = _site.Host.PickStyle(Nothing)(0)
        Assert.Contains("displaystyle=""WYSIWYG"" includeblockformats=""False"" includecssstyles=""False"" includelist=""True"" includedefault=""True""", html)
        Assert.Contains("onchange=""this.form[&#39;_box_osp&#39;].value=this.value;this.form[&#39;_*box_osp&#39;].value=this.selectedIndex;document.getElementById(&#39;box_theStyle&#39;).value = document.getElementById(&#39;box_osp&#39;).value""", html)
        Assert.Matches("<option value=""\(normal text\)"">\(normal text\)</option>\s*<option value=""ItemHeading"">", html)
        Assert.Contains("<option value=""TabItem"">TabItem</option>", html)
        Assert.Contains("<input type=""hidden"" name=""_box_osp"" value=""(normal text)"" /><input type=""hidden"" name=""_*box_osp"" value=""-1"" />", html)
    End Sub

    ''' <summary>
    ''' A picked style posted back is the style control's Text, also with its CSS styles box ticked (the picker then keeps its
    ''' text and row apart from its list); the default entry means no style.
    ''' </summary>
    <Fact>
    Public Sub CssControlTakesThePickedStyle()
        Assert.Equal("TabItem", _site.Host.PickStyle("TabItem")(1))
        Assert.Equal("TabItem", _site.Host.PickStyle("TabItem", True)(1))
        Assert.Equal("", _site.Host.PickStyle("(normal text)")(1))
    End Sub

End Class
