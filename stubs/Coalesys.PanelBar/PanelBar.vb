' Stand-in for Coalesys PanelBar: a bar of group buttons, each opening a list of item links.
Imports System.Collections
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Coalesys.PanelBar

    ''' <summary>The look of a button or item caption, written as CSS.</summary>
    Public Class Font
        Public Alignment As String = ""
        Public Color As String = ""
        Public Family As String = ""
        Public PaddingLeft As Integer
        Public PaddingRight As Integer
        Public Size As String = ""
        Public Style As String = ""
        Public Weight As String = ""

        Public Function ToCss() As String
            Dim css As String = ""
            If Alignment.Length > 0 Then css &= "text-align:" & Alignment & ";"
            If Color.Length > 0 Then css &= "color:" & Color & ";"
            If Family.Length > 0 Then css &= "font-family:" & Family & ";"
            If Size.Length > 0 Then css &= "font-size:" & Size & ";"
            If Style.Length > 0 Then css &= "font-style:" & Style & ";"
            If Weight.Length > 0 Then css &= "font-weight:" & Weight & ";"
            If PaddingLeft > 0 Then css &= "padding-left:" & PaddingLeft & "px;"
            If PaddingRight > 0 Then css &= "padding-right:" & PaddingRight & "px;"
            Return css
        End Function
    End Class

    Public Class Item
        Public Caption As String = ""
        Public CaptionCssClass As String = ""
        Public IconImage As String = ""
        Public IconALT As String = ""
        Public URL As String = ""
        Public Target As String = ""
    End Class

    Public Class ItemCollection
        Inherits CollectionBase
        Public Function Add() As Item
            Dim i As New Item()
            List.Add(i)
            Return i
        End Function
        Default Public ReadOnly Property Item(ByVal index As Integer) As Item
            Get
                Return CType(List(index), Item)
            End Get
        End Property
    End Class

    Public Class Group
        Public ID As String = ""
        Public Caption As String = ""
        Public CaptionCssClass As String = ""
        Public ButtonImage As String = ""
        Public HtmlAboveItems As String = ""
        Public HtmlBelowItems As String = ""
        Public Expanded As Boolean
        Private _items As New ItemCollection()
        Public ReadOnly Property Items() As ItemCollection
            Get
                Return _items
            End Get
        End Property
    End Class

    Public Class GroupCollection
        Inherits CollectionBase
        Public Function Add() As Group
            Dim g As New Group()
            g.ID = "g" & (List.Count + 1).ToString()
            List.Add(g)
            Return g
        End Function
        Default Public ReadOnly Property Item(ByVal index As Integer) As Group
            Get
                Return CType(List(index), Group)
            End Get
        End Property
    End Class

    ''' <summary>Where an item's icon stands beside its caption; items are written icon first.</summary>
    Public Enum IconPositionConstants
        Left = 0
    End Enum

    ''' <summary>
    ''' How groups open, as the tab lists store it (0 and 1 single, 2 multi): one group at a time,
    ''' several at once, or None, where every group stays open.
    ''' </summary>
    Public Enum ExpandModeConstants
        None = -1
        SingleExpandAutoCollapse = 0
        NonExclusiveExpansion = 2
    End Enum

    ''' <summary>
    ''' Renders each group as a button followed, when expanded, by its items as links. Pressing a
    ''' button posts back and opens that group (GroupSelected); with ExpandMode 0 or 1 only one group
    ''' is open at a time, from 2 up the groups marked Expanded stay open too, and below 0 all are. The groups are built by the page on each request.
    ''' </summary>
    Public Class PanelBar
        Inherits WebControl
        Implements IPostBackEventHandler

        Private _groups As New GroupCollection()
        Public ButtonFont As New Font()
        Public ButtonHoverFont As New Font()
        Public ItemFont As New Font()
        Public ItemHoverFont As New Font()

        ' Appearance as the page sets it; the colours and images go into the rendered styles.
        Public BackgroundColor As String = ""
        Public BackgroundImage As String = ""
        Public ButtonColor As String = ""
        Public ButtonBackgroundImage As String = ""
        Public SelectedButtonBackgroundImage As String = ""
        Public ButtonInnerHighlightColor As String = ""
        Public ButtonInnerShadowColor As String = ""
        Public ButtonOuterHighlightColor As String = ""
        Public ButtonOuterShadowColor As String = ""
        Public InnerHighlightColor As String = ""
        Public InnerShadowColor As String = ""
        Public OuterHighlightColor As String = ""
        Public OuterShadowColor As String = ""
        Public GroupSpacingColor As String = ""
        Public ClearPixelImage As String = ""
        Public ScrollUpEnabledImage As String = ""
        Public ScrollUpDisabledImage As String = ""
        Public ScrollUpActiveImage As String = ""
        Public ScrollDownEnabledImage As String = ""
        Public ScrollDownDisabledImage As String = ""
        Public ScrollDownActiveImage As String = ""
        Public LoadingText As String = ""
        Public BorderSize As Integer
        Public ButtonBorderSize As Integer
        Public ButtonHeight As Integer
        Public IconHeight As Integer
        Public IconWidth As Integer
        Public IconPosition As Integer
        Public GroupSpacing As Integer
        Public ItemSpacing As Integer
        Public SectionHeight As Integer
        Public Effect As Integer
        Public ScrollMode As Integer
        Public ExpandMode As Integer
        Public Top As Integer
        Public AutoSizeToFrame As Boolean
        Public FollowYScroll As Boolean
        Public InsertHandlers As Boolean
        ''' <summary>The product's licence text; kept as given.</summary>
        Public UserData As String = ""

        ''' <summary>The prefix of the script functions the bar writes, such as &lt;prefix&gt;SetHeight(pixels).</summary>
        Public Property GeneratedPrefix() As String
            Get
                Return CStr(If(ViewState("GeneratedPrefix"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("GeneratedPrefix") = value
            End Set
        End Property

        ''' <summary>The script the page runs on load: the bar fits itself (see Fit below).</summary>
        Public Function GenerateOnLoadEvent() As String
            If GeneratedPrefix.Length = 0 Then Return ""
            Return GeneratedPrefix & "Fit()"
        End Function

        ''' <summary>The script the page runs on resize; the same fit as on load.</summary>
        Public Function GenerateOnResizeEvent() As String
            Return GenerateOnLoadEvent()
        End Function

        Public ReadOnly Property Groups() As GroupCollection
            Get
                Return _groups
            End Get
        End Property

        ''' <summary>The ID of the open group; kept across post backs.</summary>
        Public Property GroupSelected() As String
            Get
                Return CStr(If(ViewState("GroupSelected"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("GroupSelected") = value
            End Set
        End Property

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            GroupSelected = eventArgument
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            If GeneratedPrefix.Length > 0 Then
                writer.Write("<script type=""text/javascript"">function " & GeneratedPrefix & "SetHeight(h){var e=document.getElementById('" & ClientID & "');if(e&&h>0)e.style.height=h+'px';}")
                ' Fit: with AutoSizeToFrame the bar takes the window's height below Top.
                writer.Write("function " & GeneratedPrefix & "Fit(){")
                If AutoSizeToFrame Then writer.Write(GeneratedPrefix & "SetHeight((window.innerHeight||document.body.clientHeight)-" & Top & ");")
                writer.Write("}</script>")
            End If
            If BackgroundColor.Length > 0 Then writer.AddStyleAttribute("background-color", BackgroundColor)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            For Each g As Group In _groups
                Dim open As Boolean = ExpandMode < 0 OrElse g.ID = GroupSelected OrElse (g.Expanded AndAlso (ExpandMode >= 2 OrElse GroupSelected.Length = 0))
                If GroupSpacing > 0 AndAlso GroupSpacingColor.Length > 0 Then writer.AddStyleAttribute("border-top", GroupSpacing & "px solid " & GroupSpacingColor)
                writer.AddStyleAttribute("display", "block")
                Dim css As String = ButtonFont.ToCss()
                If ButtonColor.Length > 0 Then css &= "background-color:" & ButtonColor & ";"
                If ButtonHeight > 0 Then css &= "height:" & ButtonHeight & "px;"
                writer.AddAttribute(HtmlTextWriterAttribute.Style, css)
                If g.CaptionCssClass.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Class, g.CaptionCssClass)
                If Page IsNot Nothing Then writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, g.ID))
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                If g.ButtonImage.Length > 0 Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Src, g.ButtonImage)
                    writer.AddAttribute(HtmlTextWriterAttribute.Alt, g.Caption)
                    writer.RenderBeginTag(HtmlTextWriterTag.Img)
                    writer.RenderEndTag()
                End If
                writer.Write(g.Caption)
                writer.RenderEndTag()
                If open Then
                    writer.Write(g.HtmlAboveItems)
                    writer.RenderBeginTag(HtmlTextWriterTag.Ul)
                    For Each i As Item In g.Items
                        writer.RenderBeginTag(HtmlTextWriterTag.Li)
                        writer.AddAttribute(HtmlTextWriterAttribute.Href, i.URL)
                        If i.Target.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Target, i.Target)
                        If i.CaptionCssClass.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Class, i.CaptionCssClass)
                        writer.AddAttribute(HtmlTextWriterAttribute.Style, ItemFont.ToCss())
                        writer.RenderBeginTag(HtmlTextWriterTag.A)
                        If i.IconImage.Length > 0 Then
                            writer.AddAttribute(HtmlTextWriterAttribute.Src, i.IconImage)
                            writer.AddAttribute(HtmlTextWriterAttribute.Alt, i.IconALT)
                            If IconWidth > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Width, IconWidth.ToString())
                            If IconHeight > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Height, IconHeight.ToString())
                            writer.RenderBeginTag(HtmlTextWriterTag.Img)
                            writer.RenderEndTag()
                        End If
                        writer.Write(i.Caption)
                        writer.RenderEndTag()
                        writer.RenderEndTag()
                    Next
                    writer.RenderEndTag()
                    writer.Write(g.HtmlBelowItems)
                End If
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
