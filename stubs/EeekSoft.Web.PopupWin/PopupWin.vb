' Stand-in for EeekSoft PopupWin: a small window with a title, a message and a link, shown on the page.
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace EeekSoft.Web

    ''' <summary>What the window's link does: show the window text, or open the link.</summary>
    Public Enum PopupAction
        MessageWindow = 0
        OpenLink = 1
    End Enum

    Public Enum PopupColorStyle
        [Default] = 0
        Custom = 1
    End Enum

    Public Enum PopupDocking
        BottomRight = 0
        BottomLeft = 1
    End Enum

    ''' <summary>
    ''' Renders a box at a fixed corner of the window (DockMode, OffsetX/OffsetY) holding the title,
    ''' the message and, when ShowLink is set, a link to Link (or, for MessageWindow, the Text shown
    ''' in a new window). AutoShow false renders it hidden.
    ''' </summary>
    Public Class PopupWin
        Inherits WebControl

        Public ActionType As PopupAction = PopupAction.MessageWindow
        Public ColorStyle As PopupColorStyle = PopupColorStyle.Default
        Public DockMode As PopupDocking = PopupDocking.BottomRight
        Public AutoShow As Boolean = True
        Public DragDrop As Boolean
        Public WindowScroll As Boolean
        Public ShowLink As Boolean = True
        Public HideAfter As Integer = -1
        Public ShowAfter As Integer
        Public OffsetX As Integer = 15
        Public OffsetY As Integer = 15
        Public WindowSize As Size = New Size(300, 400)
        Public Title As String = ""
        Public Message As String = ""
        Public Text As String = ""
        Public Link As String = ""
        Public LinkTarget As String = ""
        Public BackgroundImage As String = ""
        Public BodyDark As Color = Color.Empty
        Public BodyLight As Color = Color.Empty
        Public BodyText As Color = Color.Empty
        Public HeaderDark As Color = Color.Empty
        Public HeaderLight As Color = Color.Empty
        Public HeaderText As Color = Color.Empty
        Public Shadow As Color = Color.Empty
        Public DarkShadow As Color = Color.Empty
        Public LightShadow As Color = Color.Empty

        Private Shared Function Css(ByVal name As String, ByVal c As Color) As String
            If c.IsEmpty Then Return ""
            Return name & ":" & ColorTranslator.ToHtml(c) & ";"
        End Function

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim style As String = "position:fixed;" & If(DockMode = PopupDocking.BottomLeft, "left:", "right:") & OffsetX & "px;bottom:" & OffsetY & "px;"
            If Not Width.IsEmpty Then style &= "width:" & Width.ToString() & ";"
            If Not Height.IsEmpty Then style &= "height:" & Height.ToString() & ";"
            If Not AutoShow Then style &= "display:none;"
            style &= Css("background-color", BodyLight) & Css("color", BodyText) & Css("border-color", DarkShadow)
            If BackgroundImage.Length > 0 Then style &= "background-image:url(" & BackgroundImage & ");"
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.AddAttribute(HtmlTextWriterAttribute.Style, style & "border-style:solid;border-width:1px;")
            If CssClass.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Class, CssClass)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.AddAttribute(HtmlTextWriterAttribute.Style, Css("background-color", HeaderDark) & Css("color", HeaderText) & "font-weight:bold;")
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.WriteEncodedText(Title)
            writer.RenderEndTag()
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            If ShowLink AndAlso (Link.Length > 0 OrElse ActionType = PopupAction.MessageWindow) Then
                If ActionType = PopupAction.OpenLink Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, Link)
                    If LinkTarget.Length > 0 Then writer.AddAttribute(HtmlTextWriterAttribute.Target, LinkTarget)
                Else
                    ' The window text opens in a window of WindowSize.
                    Dim features As String = "width=" & WindowSize.Width & ",height=" & WindowSize.Height & ",scrollbars=" & If(WindowScroll, "yes", "no")
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, "javascript:void(window.open('','_blank','" & features & "').document.write(" & HttpUtility.JavaScriptStringEncode(Text, True).Replace("""", "&quot;") & "))")
                End If
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.Write(Message)
                writer.RenderEndTag()
            Else
                writer.Write(Message)
            End If
            writer.RenderEndTag()
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
