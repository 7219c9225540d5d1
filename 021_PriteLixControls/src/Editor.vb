' Wraps a NetRix HTML editor in a user control with Design, Code and Preview tabs, Infragistics
' toolbars and a status bar, and exposes the edited HTML as Value. _HTML holds the content while
' the editor is not loaded. _HasLoaded is cleared in BeforeLoad and set in ReadyStateComplete, and
' it decides whether getters read the live editor through returnData or fall back to _HTML.
' Switching tabs moves the content: entering Code writes formatted HTML into txtCode, edits there
' set _NeedReload, and returning to Design loads txtCode back into the editor. Key, mouse and
' toolbar handlers apply formatting commands and keep tool states, the length counter and the OK
' button in step with MaxLength, where 0 means no limit.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Shared
Imports System.IO
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Comzept.Genesis.NetRix
Imports Comzept.Genesis.NetRix.Events
Imports Comzept.Genesis.NetRix.HtmlEditor
Imports Comzept.Genesis.NetRix.WebEditing
Imports Comzept.Genesis.NetRix.WebEditing.Elements
Imports Comzept.Genesis.NetRix.WebEditing.Formatting
Imports System.Drawing

''' <summary>
''' The host sets Value and reads Value, ValueText or Valid. The OK, Cancel and Revert events only
''' report button clicks; saving, discarding or restoring content is left to the handler of each
''' event.
''' </summary>
<ToolboxBitmap(GetType(Editor))> _
Public Class Editor
    Inherits System.Windows.Forms.UserControl
#Region "Events"
    Event Revert(ByVal sender As Object, ByVal e As EventArgs)
    Event OK(ByVal sender As Object, ByVal e As EventArgs)
    Event Cancel(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised for key presses typed in txtCode and for SYSKEYPRESS operations in the HTML editor,
    ''' so the host gets one key stream from both views.
    ''' </summary>
    Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
#End Region

#Region " Properties "
    ''' <summary>
    ''' True only between the editor's ReadyStateComplete and the next BeforeLoad. While it is
    ''' False, every getter returns _HTML instead of reading the editor or txtCode.
    ''' </summary>
    Private _HasLoaded As Boolean = False
    Private _IsLoading As Boolean = False
    ''' <summary>
    ''' 0 means no limit. Every length check tests for 0 before comparing, so a limit of 0 never
    ''' marks content as too long or disables OK.
    ''' </summary>
    Private _MaxLength As Integer = 0
    Public Property MaxLength() As Integer
        Get
            MaxLength = _MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' Existing content is not rechecked here. The Count panel and OK button refresh only
            ' on the next key operation, code view text change or editor load.
            _MaxLength = Value
            txtCode.MaxLength = _MaxLength
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the content fits MaxLength, and a limit of 0 is always valid. After load,
    ''' InnerHtml is measured in every tab, so code view edits not yet reloaded into the editor are
    ''' not counted; before load, _HTML is measured. Example: with MaxLength 50, 60 characters give
    ''' False.
    ''' </summary>
    Public ReadOnly Property Valid() As Boolean
        Get
            Try
                If MaxLength = 0 Then
                    Valid = True
                    Exit Property
                End If
                If _HasLoaded Then
                    If Not htmlEditor.InnerHtml Is Nothing Then
                        ' Measures InnerHtml, the same length shown in the Count panel.
                        ' txtCode.MaxLength always equals _MaxLength because the setter keeps them
                        ' in step.
                        If htmlEditor.InnerHtml.Length > txtCode.MaxLength Then
                            Valid = False
                            Exit Property
                        End If
                    End If
                    Valid = True
                    Exit Property
                Else
                    ' If _HTML is longer than the limit, or any step throws, nothing is assigned
                    ' and the getter returns the Boolean default False.
                    If _HTML.Length <= _MaxLength Then
                        Valid = True
                        Exit Property
                    End If
                End If
            Catch Ex As Exception
                ExceptionManager.Publish(Ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Last known content. It is set by the Value setter, by entering the Code tab and by returning
    ''' to Design after code edits. Editor_Load reads it, and every getter reads it until the editor
    ''' reports it has loaded.
    ''' </summary>
    Private _HTML As String = ""
    ''' <summary>
    ''' Returns the content as the selected tab sees it, trimmed: Design and Preview read the
    ''' editor's InnerHtml, and Code reads txtCode. A Nothing source gives an empty string; a tab
    ''' key outside the three cases, or an exception, gives Nothing. Example: an InnerHtml of "
    ''' &lt;p&gt;a&lt;/p&gt; " returns "&lt;p&gt;a&lt;/p&gt;".
    ''' </summary>
    Private Function returnData() As String
        Try
            Select Case tabMain.SelectedTab.Key
                Case "Design"
                    If _HasLoaded Then
                        If htmlEditor.InnerHtml Is Nothing Then
                            Return ""
                        Else
                            Return htmlEditor.InnerHtml.Trim
                        End If
                    Else
                        Return _HTML
                    End If
                Case "Code"
                    If _HasLoaded Then
                        If txtCode.Text Is Nothing Then
                            Return ""
                        Else
                            Return txtCode.Text.Trim
                        End If
                    Else
                        Return _HTML
                    End If
                ' Preview reads htmlEditor, not htmlPreview, which is only filled from
                ' htmlEditor's raw HTML on entering the tab.
                Case "Preview"
                    If _HasLoaded Then
                        If htmlEditor.InnerHtml Is Nothing Then
                            Return ""
                        Else
                            Return htmlEditor.InnerHtml.Trim
                        End If
                    Else
                        Return _HTML
                    End If

            End Select
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try
    End Function


    ''' <summary>
    ''' Gives the same result as the Value getter but is hidden from the property grid.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property ValueHTML() As String
        Get
            If _HasLoaded Then
                Return returnData()
            Else
                Return _HTML
            End If
        End Get
    End Property

    ''' <summary>
    ''' Before load the getter returns _HTML untrimmed; after load it returns the trimmed text from
    ''' returnData. The same content can therefore read back with different surrounding whitespace.
    ''' </summary>
    Public Property Value() As String
        Get
            If _HasLoaded Then
                Return returnData()
            Else
                Return _HTML
            End If
        End Get
        Set(ByVal Value As String)
            Try
                If Not Value Is Nothing Then
                    ' Nothing is ignored, and a value that both _HTML and the editor's content already
                    ' hold skips the reload.
                    If _HTML <> Value OrElse (_HasLoaded AndAlso returnData() <> Value) Then
                        _HTML = Value
                        ' A new Value is stored in _HTML and pushed into the editor, and into the
                        ' code view when it is the selected tab.
                        If tabMain.SelectedTab.Key = "Code" Then txtCode.Text = Value
                        ' While _HasLoaded is False, getters return the new _HTML. In the Code tab
                        ' the txtCode write above has already set _NeedReload through
                        ' txtCode_TextChanged, so the next switch to Design loads txtCode into the
                        ' editor again.
                        htmlEditor.LoadHtml(Value)
                    End If
                End If
            Catch Ex As Exception
                ExceptionManager.Publish(Ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Plain-text form of the content, with tags removed by ClearHTMLTags. If reading the editor
    ''' throws, it falls back to stripping _HTML.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property ValueText() As String
        Get
            Try

                If _HasLoaded Then
                    Return ClearHTMLTags(returnData)

                Else
                    Return ClearHTMLTags(_HTML)
                End If
            Catch ex As Exception
                Return ClearHTMLTags(_HTML)
            End Try
        End Get
    End Property

    Public Property CodeVisible() As Boolean
        Get
            Return tabMain.Tabs("Code").Visible
        End Get
        Set(ByVal Value As Boolean)
            tabMain.Tabs("Code").Visible = Value
        End Set
    End Property
    Public Property PreviewVisible() As Boolean
        Get
            Return tabMain.Tabs("Preview").Visible
        End Get
        Set(ByVal Value As Boolean)
            tabMain.Tabs("Preview").Visible = Value
        End Set
    End Property
    Public Property SaveVisible() As Boolean
        Get
            Return tbMain.Tools("Save").SharedProps.Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Tools("Save").SharedProps.Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' One flag covers both buttons: the setter changes the OK and Cancel panels together, and the
    ''' getter reads only the OK panel.
    ''' </summary>
    Public Property OKCancelVisible() As Boolean
        Get
            Return sbMain.Panels("OK").Visible
        End Get
        Set(ByVal Value As Boolean)
            sbMain.Panels("OK").Visible = Value
            sbMain.Panels("Cancel").Visible = Value
        End Set
    End Property
    Public Property RevertVisible() As Boolean
        Get
            Return sbMain.Panels("Revert").Visible
        End Get
        Set(ByVal Value As Boolean)
            sbMain.Panels("Revert").Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' Toggles sbMain, the status bar with the Count, Words, Location, Content, OK, Cancel and
    ''' Revert panels, not the tbMain toolbars.
    ''' </summary>
    Public Property ToolbarVisible() As Boolean
        Get
            Return sbMain.Visible
        End Get
        Set(ByVal Value As Boolean)
            sbMain.Visible = Value
        End Set
    End Property
    Public Property FormattingVisible() As Boolean
        Get
            Return tbMain.Toolbars("Formatting").Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Toolbars("Formatting").Visible = Value
        End Set
    End Property
    Public Property DetailsVisible() As Boolean
        Get
            Return tbMain.Toolbars("Details").Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Toolbars("Details").Visible = Value
        End Set
    End Property
    Public Property TableVisible() As Boolean
        Get
            Return tbMain.Toolbars("Table").Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Toolbars("Table").Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' Tab changes overwrite this value. Entering Design sets tbMain visible and entering Code or
    ''' Preview hides it, so a False set here lasts only until the next switch to Design.
    ''' </summary>
    Public Property MenuVisible() As Boolean
        Get
            Return tbMain.Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Visible = Value
        End Set
    End Property

#End Region

#Region "Properties"
    ''' <summary>
    ''' Applied to the editor in ReadyStateComplete, so a new DefaultFont takes effect at the next
    ''' ReadyStateComplete rather than at once.
    ''' </summary>
    Private _Font As New Drawing.Font("Arial", 10)
    Public Property DefaultFont() As Drawing.Font
        Get
            Return _Font
        End Get
        Set(ByVal value As Drawing.Font)
            _Font = value
        End Set
    End Property

    Private Property Text()
        Get
        End Get
        Set(ByVal Value)
        End Set
    End Property


#End Region
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Removes every run from a &lt; up to the next &gt;, leaving text and entities as they are.
    ''' Example: "&lt;b&gt;Hi&lt;/b&gt; there" becomes "Hi there", and "a &lt; b &gt; c" becomes "a
    ''' c". Nothing becomes an empty string, and on an exception the input is returned unchanged.
    ''' </summary>
    Public Shared Function ClearHTMLTags(ByVal strHTML) As String
        Try
            If strHTML Is Nothing Then strHTML = ""
            Return Regex.Replace(strHTML, "<[^>]*>", "", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Catch ex As Exception
            Return strHTML
        End Try

    End Function
    ''' <summary>
    ''' Set by txtCode_TextChanged while the Code tab is selected and cleared on entering Design.
    ''' Entering Design replaces the editor content with txtCode only when this flag is True.
    ''' </summary>
    Private _NeedReload As Boolean = False
#Region " Component Designer generated code "

    ''' <summary>
    ''' Dispatches each tool click by key to the editor's formatting, table, document and file
    ''' commands. Any exception is published and the click is dropped.
    ''' </summary>
    Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try
            Select Case e.Tool.Key
                Case "bold"
                    Me.htmlEditor.TextFormatting.ToggleBold()
                Case "italics"
                    Me.htmlEditor.TextFormatting.ToggleItalics()
                Case "underline"
                    Me.htmlEditor.TextFormatting.ToggleUnderline()
                Case "strike"
                    Me.htmlEditor.TextFormatting.ToggleStrikethrough()
                Case "subscript"
                    Me.htmlEditor.TextFormatting.ToggleSubscript()
                Case "superscript"
                    Me.htmlEditor.TextFormatting.ToggleSuperscript()
                ' Clicking a color picker reapplies its current SelectedColor. Picking a new color
                ' arrives through tbMain_ToolValueChanged, which applies it the same way.
                Case "backcolor"
                    Me.htmlEditor.TextFormatting.BackColor = CType(e.Tool, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool).SelectedColor
                Case "forecolor"
                    Me.htmlEditor.TextFormatting.ForeColor = CType(e.Tool, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool).SelectedColor
                Case "paragraph"
                    Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.NORMAL)
                Case "link"
                    ' The hyperlink is applied to the selection only when the dialog returns OK.
                    Dim dlgLink As New PriteLix.Controls.Helpers.Link
                    If dlgLink.ShowDialog(Me) = DialogResult.OK Then Me.htmlEditor.Selection.WrapSelectionInHyperlink(dlgLink.Hyperlink)
                Case "unlink"
                    Me.htmlEditor.Selection.RemoveHyperlink()
                Case "left"
                    Me.htmlEditor.TextFormatting.SetAlignment(Alignment.LEFT)
                Case "center"
                    Me.htmlEditor.TextFormatting.SetAlignment(Alignment.CENTER)
                Case "right"
                    Me.htmlEditor.TextFormatting.SetAlignment(Alignment.RIGHT)
                Case "justified"
                    Me.htmlEditor.TextFormatting.SetAlignment(Alignment.JUSTIFIED)
                Case "none"
                    Me.htmlEditor.TextFormatting.SetAlignment(Alignment.NONE)
                ' The editor's BordersVisible follows the state button's Checked value after the
                ' click.
                Case "borders"
                    Me.htmlEditor.BordersVisible = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                Case "ol"
                    Me.htmlEditor.Document.CreateOrderedList()
                Case "ul"
                    Me.htmlEditor.Document.CreateUnorderedList()
                Case "indent"
                    Me.htmlEditor.TextFormatting.Indent()
                Case "outdent"
                    Me.htmlEditor.TextFormatting.UnIndent()
                Case "table"
                    Me.htmlEditor.Document.InsertTable(3, 3, "", 1)
                Case "insertrow"
                    Me.htmlEditor.TableFormatter.InsertTableRow()
                Case "insertcol"
                    Me.htmlEditor.TableFormatter.InsertTableColumn()
                Case "deleterow"
                    Me.htmlEditor.TableFormatter.DeleteTableRow()
                Case "deletecol"
                    Me.htmlEditor.TableFormatter.DeleteTableColumn()
                Case "merge"
                    Me.htmlEditor.TableFormatter.MergeCells()
                Case "mergeleft"
                    Me.htmlEditor.TableFormatter.MergeLeft()
                Case "mergeright"
                    Me.htmlEditor.TableFormatter.MergeRight()
                Case "mergeup"
                    Me.htmlEditor.TableFormatter.MergeUp()
                Case "mergedown"
                    Me.htmlEditor.TableFormatter.MergeDown()
                ' Saves the editor's raw HTML, which can differ from Value: Value returns trimmed
                ' InnerHtml, or the txtCode text in the Code tab.
                Case "save"
                    SaveFileDialog1.Filter = "HTML files (*.htm)|*.htm|All files (*.*)|*.*"
                    SaveFileDialog1.FilterIndex = 1
                    SaveFileDialog1.DefaultExt = ".htm"
                    If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                        Dim DataFile As StreamWriter = File.CreateText(SaveFileDialog1.FileName)
                        DataFile.Write(Me.htmlEditor.GetRawHtml())
                        DataFile.Close()
                    End If
                ' Keyed with capitals, matching the tools that UpdateToolbar enables from CanUndo
                ' and CanRedo.
                Case "Undo"
                    htmlEditor.Undo()
                Case "Redo"
                    htmlEditor.Redo()
                Case "break"
                    Me.htmlEditor.InsertElementAtCaret("<br>")
            End Select
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try


    End Sub

    ''' <summary>
    ''' Runs for the tab about to be selected and moves content into it. Nothing happens until the
    ''' editor has loaded, so early tab switches copy no content.
    ''' </summary>
    Private Sub tabMain_SelectedTabChanging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles tabMain.SelectedTabChanging
        Try
            If _HasLoaded Then
                Select Case e.Tab.Key
                    Case "Design"
                        ' Code edits made since the last switch replace both the editor content
                        ' and _HTML. Without _NeedReload the editor keeps its own content.
                        If _NeedReload Then
                            htmlEditor.LoadHtml(txtCode.Text)
                            _HTML = txtCode.Text
                        End If
                        tbMain.Visible = True
                        _NeedReload = False
                    Case "Code"
                        ' Fills the code view from the editor's formatted HTML before the tab is
                        ' shown.
                        txtCode.Text = Me.htmlEditor.GetFormattedHtml(New HtmlFormatterOptions(" "c, 4, 9000, False))
                        ' Empty InnerHtml gives an empty code view, so the fixed-count trimming
                        ' below runs only when there is content.
                        If htmlEditor.InnerHtml = "" Then
                            txtCode.Text = ""
                        Else
                            ' Drops the first 33 and then the last 20 characters of the formatted
                            ' result. Example: a 100-character result becomes 67 characters after
                            ' Substring(33) and 47 after Remove(47, 20).
                            txtCode.Text = txtCode.Text.Substring(33)
                            txtCode.Text = txtCode.Text.Remove(txtCode.Text.Length - 20, 20)
                        End If
                        ' _HTML takes the trimmed code view text as the current content.
                        _HTML = txtCode.Text
                        tbMain.Visible = False
                    Case "Preview"
                        ' Preview shows the editor's raw HTML, so edits made in txtCode and not
                        ' yet reloaded into the editor do not appear in it.
                        htmlPreview.LoadHtml(htmlEditor.GetRawHtml())
                        tbMain.Visible = False
                End Select
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try


    End Sub

    ''' <summary>
    ''' Only edits in the Code tab count: the handler refreshes the Count panel and OK button from
    ''' txtCode's length and sets _NeedReload. Example: with MaxLength 100, 120 characters turn the
    ''' count red, show "Max Length exceeded" and disable OK; with MaxLength 0 the check never
    ''' trips.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        Try
            If tabMain.SelectedTab.Key = "Code" Then
                ' Not binds tighter than And, so this reads as "length over the limit and the
                ' limit is not 0"; And evaluates both sides.
                If txtCode.TextLength > txtCode.MaxLength And Not txtCode.MaxLength = 0 Then
                    sbMain.Panels("Count").Appearance.ForeColor = Drawing.Color.Red
                    sbMain.Panels("Content").Text = "Max Length exceeded"
                    cmdOK.Enabled = False
                Else
                    sbMain.Panels("Count").Appearance.ForeColor = Drawing.SystemColors.WindowText
                    sbMain.Panels("Content").Text = ""
                    cmdOK.Enabled = True
                End If
                ' TextLength is an Integer, assigned to the panel's text through implicit
                ' conversion.
                sbMain.Panels("Count").Text = txtCode.TextLength
                _NeedReload = True
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try


    End Sub

    ''' <summary>
    ''' Handles value changes from the color pickers and combo boxes. Combo text must match one of
    ''' the listed entries exactly; any other text changes nothing.
    ''' </summary>
    Private Sub tbMain_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles tbMain.ToolValueChanged

        Try
            Select Case e.Tool.Key
                Case "backcolor"
                    Me.htmlEditor.TextFormatting.BackColor = CType(e.Tool, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool).SelectedColor
                Case "forecolor"
                    Me.htmlEditor.TextFormatting.ForeColor = CType(e.Tool, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool).SelectedColor
                ' Each combo entry maps to one of the editor's named size units, and "0 (? pt)"
                ' clears the size with FontUnit.Empty. UpdateToolbar maps the same units back to
                ' these strings.
                Case "size"
                    Select Case CType(e.Tool, Infragistics.Win.UltraWinToolbars.ComboBoxTool).Text
                        Case "0 (? pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.Empty
                        Case "1 (8 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.XS
                        Case "2 (10 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.S
                        Case "3 (12 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.M
                        Case "4 (14 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.L
                        Case "5 (18 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.XL
                        Case "6 (24 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.XXL
                        Case "7 (36 pt)"
                            Me.htmlEditor.TextFormatting.FontSize = FontUnit.XXXL
                    End Select
                Case "font"
                    Me.htmlEditor.TextFormatting.FontName = CType(e.Tool, Infragistics.Win.UltraWinToolbars.ComboBoxTool).Text

                ' Each paragraph entry selects a block format. OrderedList and UnorderedList are
                ' set as formats here, whereas the ol and ul tool clicks call the document's list
                ' commands.
                Case "paragraph"
                    Dim strtext As String = CType(e.Tool, Infragistics.Win.UltraWinToolbars.ComboBoxTool).Text
                    Select Case strtext
                        Case "Normal"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.NORMAL)
                        Case "Paragraph"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.PARAGRAPH)
                        Case "Heading 1"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING1)
                        Case "Heading 2"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING2)
                        Case "Heading 3"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING3)
                        Case "Heading 4"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING4)
                        Case "Heading 5"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING5)
                        Case "Heading 6"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.HEADING6)
                        Case "Definition"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.DEFINITION)
                        Case "Definition Term"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.DEFINITIONTERM)
                        Case "Address"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.ADDRESS)
                        Case "Formatted"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.PRE)
                        Case "OrderedList"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.OL)
                        Case "UnorderedList"
                            Me.htmlEditor.TextFormatting.SetHtmlFormat(HtmlFormat.UL)
                    End Select

            End Select
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Builds the path shown in the Location panel by recursing up to the outermost ancestor below
    ''' BODY, then appending each tag string after a space. Example: for B inside P inside BODY, it
    ''' returns P's tag string, a space, then B's tag string. An element with no parent returns its
    ''' own tag; on an exception, the error is published and Nothing is returned.
    ''' </summary>
    Private Function GetElement(ByVal aEL As Comzept.Genesis.NetRix.WebEditing.Elements.IElement) As String

        Try

            Dim ParEl As Elements.IElement
            ParEl = aEL.GetParent
            If ParEl Is Nothing Then
                Return aEL.TagElement.ToString
            ElseIf ParEl.TagElement.ToString = "<BODY>" Then
                Return aEL.TagElement.ToString
            Else
                Return GetElement(ParEl) & " " & aEL.TagElement.ToString
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs on every editor key operation, in a fixed order. KeyPress is raised first, then the
    ''' Design-tab counters are refreshed. Location and shortcut handling run only when there is
    ''' both an element under the pointer and an active element.
    ''' </summary>
    Private Sub htmlEditor_HtmlKeyOperation(ByVal sender As Object, ByVal e As Comzept.Genesis.NetRix.Events.HtmlKeyEventArgs) Handles htmlEditor.HtmlKeyOperation
        Try

            If e.EventType = KeyEventType.SYSKEYPRESS Then
                RaiseEvent KeyPress(Me, New KeyPressEventArgs(e.AsciiCharacter))
            End If
            If tabMain.SelectedTab.Key = "Design" Then
                ' A Nothing InnerHtml is replaced with an empty string; the counters then reset to
                ' 0 and OK is enabled.
                If htmlEditor.InnerHtml Is Nothing Then
                    htmlEditor.InnerHtml = ""
                    sbMain.Panels("Count").Text = 0
                    sbMain.Panels("Count").Appearance.ForeColor = Drawing.SystemColors.WindowText
                    sbMain.Panels("Words").Text = 0
                    cmdOK.Enabled = True

                Else

                    ' Same rule as in the code view, applied to InnerHtml length. The host can
                    ' still read Valid, which measures the same length.
                    If htmlEditor.InnerHtml.Length > txtCode.MaxLength And Not txtCode.MaxLength = 0 Then
                        sbMain.Panels("Count").Appearance.ForeColor = Drawing.Color.Red
                        sbMain.Panels("Content").Text = "Max Length exceeded"
                        cmdOK.Enabled = False
                    Else
                        sbMain.Panels("Count").Appearance.ForeColor = Drawing.SystemColors.WindowText
                        sbMain.Panels("Content").Text = ""
                        cmdOK.Enabled = True
                    End If

                    sbMain.Panels("Count").Text = htmlEditor.InnerHtml.Length
                    sbMain.Panels("Words").Text = htmlEditor.WordCount
                End If
            End If
            ' Or does not short-circuit, so htmlEditor.Document is read even when
            ' ElementUnderPointer is Nothing. If either element is missing, the handler ends.
            If e.ElementUnderPointer Is Nothing Or htmlEditor.Document.ActiveElement Is Nothing Then
                Exit Sub
            End If
            If e.EventType = KeyEventType.SYSKEYPRESS Then
                ' Key presses show the full element path, while mouse clicks show only the single
                ' tag name.
                sbMain.Panels("Location").Text = GetElement(e.ElementUnderPointer)
            End If
            If e.EventType = KeyEventType.SYSKEYDOWN Then
                Select Case e.Key

                    ' Keys.B Or Keys.Control combines the key code with the modifier flag, so only
                    ' Ctrl+B matches, not plain B or Ctrl+Shift+B. After the toggle, UpdateToolbar
                    ' refreshes the button states and the font combos.
                    Case Keys.B Or Keys.Control
                        htmlEditor.TextFormatting.ToggleBold()
                        UpdateToolbar()

                    Case Keys.I Or Keys.Control
                        htmlEditor.TextFormatting.ToggleItalics()
                        UpdateToolbar()

                    Case Keys.U Or Keys.Control
                        htmlEditor.TextFormatting.ToggleUnderline()
                        UpdateToolbar()

                    ' Caret moves refresh the button states with Ignore set to True, leaving the
                    ' font and size combos as they are.
                    Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.End, Keys.Home, Keys.PageDown, Keys.PageUp
                        UpdateToolbar(True)

                End Select
            End If

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Sub
#Region "Functions"
    ''' <summary>
    ''' Syncs the toolbar with the editor. Bold, italic and underline are checked when CommandStatus
    ''' reports LATCHED_ON or NStateOn, and Undo and Redo follow CanUndo and CanRedo. Unless Ignore
    ''' is True, the font and size combos show the current font; a size outside XS to XXXL leaves
    ''' the Size combo unchanged.
    ''' </summary>
    Private Sub UpdateToolbar(Optional ByVal Ignore As Boolean = False)
        Try
            If htmlEditor.CommandStatus(HtmlCommand.BOLD) = HtmlCommandInfo.LATCHED_ON Or htmlEditor.CommandStatus(HtmlCommand.BOLD) = HtmlCommandInfo.NStateOn Then
                CType(tbMain.Tools.Item("bold"), StateButtonTool).Checked = True
            Else
                CType(tbMain.Tools.Item("bold"), StateButtonTool).Checked = False
            End If
            If htmlEditor.CommandStatus(HtmlCommand.ITALIC) = HtmlCommandInfo.LATCHED_ON Or htmlEditor.CommandStatus(HtmlCommand.ITALIC) = HtmlCommandInfo.NStateOn Then
                CType(tbMain.Tools.Item("italics"), StateButtonTool).Checked = True
            Else
                CType(tbMain.Tools.Item("italics"), StateButtonTool).Checked = False
            End If

            If htmlEditor.CommandStatus(HtmlCommand.UNDERLINE) = HtmlCommandInfo.LATCHED_ON Or htmlEditor.CommandStatus(HtmlCommand.UNDERLINE) = HtmlCommandInfo.NStateOn Then
                CType(tbMain.Tools.Item("underline"), StateButtonTool).Checked = True
            Else
                CType(tbMain.Tools.Item("underline"), StateButtonTool).Checked = False
            End If

            tbMain.Tools("Redo").SharedProps.Enabled = htmlEditor.CanRedo
            tbMain.Tools("Undo").SharedProps.Enabled = htmlEditor.CanUndo

            If Not Ignore Then
                CType(tbMain.Tools.Item("Font"), ComboBoxTool).Text = htmlEditor.TextFormatting.FontName
                Select Case Me.htmlEditor.TextFormatting.FontSize
                    Case FontUnit.XS
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "1 (8 pt)"
                    Case FontUnit.S
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "2 (10 pt)"
                    Case FontUnit.M
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "3 (12 pt)"
                    Case FontUnit.L
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "4 (14 pt)"
                    Case FontUnit.XL
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "5 (18 pt)"
                    Case FontUnit.XXL
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "6 (24 pt)"
                    Case FontUnit.XXXL
                        CType(tbMain.Tools.Item("Size"), ComboBoxTool).Text = "7 (36 pt)"

                End Select
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' A click shows the tag under the pointer in the Location panel. Mouse-up refreshes button
    ''' states without touching the font combos, as caret moves by key do.
    ''' </summary>
    Private Sub htmlEditor_HtmlMouseOperation(ByVal s As Object, ByVal e As Comzept.Genesis.NetRix.Events.HtmlMouseEventArgs) Handles htmlEditor.HtmlMouseOperation
        Try
            If e.ElementUnderPointer Is Nothing Or htmlEditor.Document.ActiveElement Is Nothing Then
                Exit Sub
            End If
            If e.EventType = MouseEventType.CLICK Then
                sbMain.Panels("Location").Text = "<" + e.ElementUnderPointer.TagName + ">"
            End If

            If e.EventType = MouseEventType.MOUSE_UP Then
                UpdateToolbar(True)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Loads whatever Value set before the control was shown; until ReadyStateComplete, getters
    ''' keep returning _HTML.
    ''' </summary>
    Private Sub Editor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            htmlEditor.LoadHtml(_HTML)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only raises OK; the control itself does not save or check content, though OK is disabled
    ''' while the length limit is exceeded.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        RaiseEvent OK(Me, New EventArgs)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        RaiseEvent Cancel(Me, New EventArgs)
    End Sub

    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub cmdRevert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevert.Click
        RaiseEvent Revert(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Marks the editor as loaded, applies DefaultFont and refreshes the toolbar. It then
    ''' recomputes the length counter and OK state with the same rule as the key handler. Example:
    ''' the default Arial 10 sets the font name to Arial and passes 10 to ConvertSizeToUnit to get
    ''' the editor's size unit.
    ''' </summary>
    Private Sub htmlEditor_ReadyStateComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles htmlEditor.ReadyStateComplete
        Try
            _HasLoaded = True
            Me.htmlEditor.TextFormatting.FontName() = _Font.Name
            Me.htmlEditor.TextFormatting.FontSize = Me.htmlEditor.TextFormatting.ConvertSizeToUnit(_Font.Size)
            UpdateToolbar()
            If htmlEditor.InnerHtml Is Nothing Then
                htmlEditor.InnerHtml = ""
                sbMain.Panels("Count").Text = 0
                sbMain.Panels("Count").Appearance.ForeColor = Drawing.SystemColors.WindowText
                sbMain.Panels("Words").Text = 0
                cmdOK.Enabled = True

            Else

                If htmlEditor.InnerHtml.Length > txtCode.MaxLength And Not txtCode.MaxLength = 0 Then
                    sbMain.Panels("Count").Appearance.ForeColor = Drawing.Color.Red
                    sbMain.Panels("Content").Text = "Max Length exceeded"
                    cmdOK.Enabled = False
                Else
                    sbMain.Panels("Count").Appearance.ForeColor = Drawing.SystemColors.WindowText
                    sbMain.Panels("Content").Text = ""
                    cmdOK.Enabled = True
                End If

                sbMain.Panels("Count").Text = htmlEditor.InnerHtml.Length
                sbMain.Panels("Words").Text = htmlEditor.WordCount
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears _HasLoaded, so that during a load the getters and the tab handler fall back to _HTML
    ''' instead of reading the editor.
    ''' </summary>
    Private Sub htmlEditor_BeforeLoad(ByVal sender As Object, ByVal e As Comzept.Genesis.NetRix.Events.LoadEventArgs) Handles htmlEditor.BeforeLoad
        _HasLoaded = False
    End Sub
End Class
