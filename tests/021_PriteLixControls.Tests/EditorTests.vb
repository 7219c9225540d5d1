Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit

' The forms of these tests are made one at a time: WinForms under Mono is not safe across threads.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class EditorTests

    ' Finds a control of the editor by its designer name.
    Private Shared Function Find(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return DirectCast(owner.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function FindTool(ByVal owner As Control, ByVal caption As String) As ToolStripItem
        For Each c As Control In owner.Controls
            Dim strip As ToolStrip = TryCast(c, ToolStrip)
            If strip IsNot Nothing Then
                For Each item As ToolStripItem In strip.Items
                    If item.Text = caption Then Return item
                Next
            End If
            Dim inner As ToolStripItem = FindTool(c, caption)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub BoldButtonBoldsTheSelectionAndOKHandsBackTheHtml()
        Using host As New Form, ed As New PriteLix.Controls.Editor
            ed.Dock = DockStyle.Fill
            ' Set as 011's EditHTML sets them, plus the formatting toolbar.
            ed.MaxLength = 100
            ed.OKCancelVisible = True
            ed.FormattingVisible = True
            ed.Value = "<p>Hello world</p>"
            host.Controls.Add(ed)
            host.Show()
            Dim result As String = Nothing
            AddHandler ed.OK, Sub(s, e) result = ed.ValueHTML

            Dim html As RichTextBox = Find(Of RichTextBox)(ed, "htmlEditor")
            html.Select(html.Text.IndexOf("world"), "world".Length)
            FindTool(ed, "Bold").PerformClick()
            Find(Of Button)(ed, "cmdOK").PerformClick()

            Assert.Contains("<p>hello <b>world</b></p>", result.ToLower().Replace("strong>", "b>"))
        End Using
    End Sub

    <Fact>
    Public Sub ContentLongerThanMaxLengthIsNotValidAndDisablesOK()
        Using ed As New PriteLix.Controls.Editor
            ed.MaxLength = 10
            ed.Value = "<p>far more than ten characters</p>"
            Assert.False(ed.Valid)
            Assert.False(Find(Of Button)(ed, "cmdOK").Enabled)
        End Using
    End Sub

    ' Shows the editor on a form, holding the given HTML.
    Private Shared Function Shown(ByVal host As Form, ByVal html As String) As PriteLix.Controls.Editor
        Dim ed As New PriteLix.Controls.Editor
        ed.Dock = DockStyle.Fill
        ed.Value = html
        host.Controls.Add(ed)
        host.Show()
        Return ed
    End Function

    <Fact>
    Public Sub LoadedHtmlReadsBackUnchanged()
        Using host As New Form
            Dim ed As PriteLix.Controls.Editor = Shown(host, "<p>Hello world</p>")
            Assert.Equal("<p>Hello world</p>", ed.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ContentWithinMaxLengthIsValid()
        Using ed As New PriteLix.Controls.Editor
            ed.MaxLength = 30
            ' The editor keeps its content inside the document's wrapper markup.
            ed.Value = "<html><head><title>Greeting</title></head><body><p>Hello world</p></body></html>"
            Assert.True(Find(Of Button)(ed, "cmdOK").Enabled)
            Assert.True(ed.Valid)
        End Using
    End Sub

    <Fact>
    Public Sub ANewValueAfterLoadingReplacesTheContent()
        Using host As New Form
            Dim ed As PriteLix.Controls.Editor = Shown(host, "<p>Hello world</p>")
            ed.Value = "<p>Goodbye</p>"
            Assert.Equal("<p>Goodbye</p>", ed.Value)

            ed.FormattingVisible = True
            Find(Of RichTextBox)(ed, "htmlEditor").Select(0, "Goodbye".Length)
            FindTool(ed, "Bold").PerformClick()
            ed.Value = "<p>Goodbye</p>"
            Assert.Equal("<p>Goodbye</p>", ed.Value)
        End Using
    End Sub

    <Fact>
    Public Sub CodeTabShowsTheWholeTextAndHandsItsEditBackToDesign()
        Using host As New Form
            Dim text As String = "<p>Hello world</p><p>A second paragraph of some length</p>"
            Dim ed As PriteLix.Controls.Editor = Shown(host, text)
            Dim tabs As TabControl = Find(Of TabControl)(ed, "tabMain")
            Dim code As TextBox = Find(Of TextBox)(ed, "txtCode")
            tabs.SelectedIndex = 1
            Assert.Equal(text, Regex.Replace(code.Text, "\s*\n\s*", ""))
            tabs.SelectedIndex = 0
            Assert.Equal(text, ed.Value)

            tabs.SelectedIndex = 1
            code.AppendText("<p>Bye</p>")
            tabs.SelectedIndex = 0
            Assert.Equal(text & "<p>Bye</p>", Regex.Replace(ed.Value, "\s*\n\s*", ""))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewPaintsALink()
        Using host As New Form
            Dim ed As PriteLix.Controls.Editor = Shown(host, "<p>See <a href=""http://127.0.0.1/"">here</a></p>")
            Dim tabs As TabControl = Find(Of TabControl)(ed, "tabMain")
            tabs.SelectedIndex = 2
            Dim preview As RichTextBox = Find(Of RichTextBox)(ed, "htmlPreview")
            Using bmp As New Drawing.Bitmap(preview.Width, preview.Height)
                preview.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Assert.Equal("See here", preview.Text.Trim())
            preview.Select(preview.Text.IndexOf("here"), 4)
            Assert.Equal(Drawing.Color.Blue, preview.SelectionColor)
        End Using
    End Sub

End Class
