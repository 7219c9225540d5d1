' A server control that renders a tab strip from a DataSet during PreRender. Table 0, row 0 holds
' the strip settings: direction, colours, line width, size, image path and extra query variables.
' Table 1 holds one row per tab. OnPreRender copies those settings into the private fields, then
' calls BuildHorizontalTabs or BuildVerticleTabs. Those build an HtmlTable of tab cells, spacer
' cells and optional coloured line cells. Each tab cell comes from AddTab, which uses prepPath,
' BuildVars and buildImage for its link and image, and rows are shown only when the user is in the
' row's AuthorizedRoles.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan

Namespace beldaVan.Control
''' <summary>
''' Postback handling carries no tab identity: any postback routed here raises TabLink_Command with
''' the parent control as sender and an empty EventArgs.
''' </summary>
Public Class TabControl
    Inherits System.Web.UI.Control
    Implements IPostBackEventHandler

    ''' <summary>
    ''' Handlers receive Me.Parent as sender, not this control, so code that needs the tab control
    ''' must reach it through the parent.
    ''' </summary>
    Public Event TabLink_Command As EventHandler

#Region " Public Properties "
    ''' <summary>
    ''' The constructor runs after the field initializers, so these values win. For example,
    ''' _imagePath starts as "" here even though its field is initialised to "/", and ForeColor and
    ''' BGColor default to black and white.
    ''' </summary>
    Public Sub New()
        _LineWidth = 0
        _TableSize = ""
        _linkPath = ""
        _imagePath = ""
        _ForeColor = "#000000"
        _BGColor = "#FFFFFF"
        _TabHeight = 22
    End Sub

    ''' <summary>
    ''' The event argument is dropped, so handlers cannot tell which tab or action caused the
    ''' postback.
    ''' </summary>
    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
        OnCommand(EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Overridable so a derived control can change how or whether TabLink_Command fires.
    ''' </summary>
    Protected Overridable Sub OnCommand(ByVal e As EventArgs)
        RaiseEvent TabLink_Command(Me.Parent, e)
    End Sub

    Dim _imagePath As String = "/"
    ''' <summary>
    ''' The setter turns backslashes into forward slashes and ensures a trailing slash, so
    ''' "img\tabs" becomes "img/tabs/". OnPreRender writes _imagePath directly from the settings
    ''' row, which skips this normalisation.
    ''' </summary>
    Public Property imagePath() As String
        Get
            Return _imagePath
        End Get
        Set(ByVal Value As String)
            Value = Value.Replace("\", "/")
            If Value.EndsWith("/") Then _imagePath = Value Else _imagePath = Value & "/"
        End Set
    End Property

    Dim _LineWidth As Integer = 0
    ''' <summary>
    ''' Thickness in pixels of the separator line cells. Zero turns the line rows and columns off in
    ''' the data-bound layouts. It is overwritten from the Drawline setting whenever a DataSource is
    ''' present.
    ''' </summary>
    Public Property LineWidth() As Integer
        Get
            Return _LineWidth
        End Get
        Set(ByVal Value As Integer)
            _LineWidth = Value
        End Set
    End Property

    Dim _TableSize As String = ""
    ''' <summary>
    ''' Used as the outer table's width for horizontal strips and as its height for vertical strips.
    ''' OnPreRender overwrites it from DirSize.
    ''' </summary>
    Public Property TableSize() As String
        Get
            Return _TableSize
        End Get
        Set(ByVal Value As String)
            _TableSize = Value
        End Set
    End Property

    Dim _linkPath As String = ""
    ''' <summary>
    ''' Prefix placed before the URL only in the explicit-argument AddTab overload, and skipped
    ''' there for http:, ftp: and mailto: URLs.
    ''' </summary>
    Public Property linkPath() As String
        Get
            Return _linkPath
        End Get
        Set(ByVal Value As String)
            _linkPath = Value
        End Set
    End Property

    Dim _AppendPath As String = ""
    ''' <summary>
    ''' Holds an already built query fragment, normally "name=value&amp;" from BuildVars on the
    ''' settings row's AppendVars. AddTab joins it onto internal tab URLs with "?" or "&amp;" as
    ''' needed.
    ''' </summary>
    Public Property AppendPath() As String
        Get
            Return _AppendPath
        End Get
        Set(ByVal Value As String)
            _AppendPath = Value
        End Set
    End Property

    Dim _IsLeft As Boolean
    ''' <summary>
    ''' For vertical strips, True puts the line cells after the tab cells (to their right) and False
    ''' puts them before (to their left). OnPreRender sets it True for Direction 2.
    ''' </summary>
    Public Property IsLeft() As Boolean
        Get
            Return _IsLeft
        End Get
        Set(ByVal Value As Boolean)
            _IsLeft = Value
        End Set
    End Property

    Dim _IsTop As Boolean
    ''' <summary>
    ''' For horizontal strips, True draws the line row below the tabs and False draws it above.
    ''' OnPreRender sets it True for Direction 0.
    ''' </summary>
    Public Property IsTop() As Boolean
        Get
            Return _IsTop
        End Get
        Set(ByVal Value As Boolean)
            _IsTop = Value
        End Set
    End Property

    Dim _IsVerticle As Boolean
    ''' <summary>
    ''' Chooses which dimension AddLineSep, TabSpacer and AddTab size. Width is used when vertical
    ''' and height when horizontal.
    ''' </summary>
    Public Property IsVerticle() As Boolean
        Get
            Return _IsVerticle
        End Get
        Set(ByVal Value As Boolean)
            _IsVerticle = Value
        End Set
    End Property

    Dim _CurrentMatch As String = ""
    ''' <summary>
    ''' Stored lower-cased so the build methods can compare it against each row's lower-cased URL.
    ''' It is typically the current request path; a tab matches when its URL occurs anywhere inside
    ''' this string.
    ''' </summary>
    Public Property CurrentMatch() As String
        Get
            Return _CurrentMatch
        End Get
        Set(ByVal Value As String)
            _CurrentMatch = Value.ToLower
        End Set
    End Property

    Dim _ForeColor As String = ""
    Public Property ForeColor() As String
        Get
            Return _ForeColor
        End Get
        Set(ByVal Value As String)
            _ForeColor = Value
        End Set
    End Property

    Dim _TabHeight As Integer = 0
    ''' <summary>
    ''' Tab height for horizontal strips, reused as tab width for vertical strips. Replaced by the
    ''' settings row's DirWidth when that is non-zero.
    ''' </summary>
    Public Property TabHeight() As Integer
        Get
            Return _TabHeight
        End Get
        Set(ByVal Value As Integer)
            _TabHeight = Value
        End Set
    End Property

    Dim _BGColor As String = ""
    Public Property BGColor() As String
        Get
            Return _BGColor
        End Get
        Set(ByVal Value As String)
            _BGColor = Value
        End Set
    End Property

    Dim _Count As Integer = 0
    ''' <summary>
    ''' Number of rows in table 1, whether or not the current user may see them. It returns 0 when
    ''' there is no DataSource or when reading table 1 throws, for example when the DataSet has only
    ''' one table.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Try
                _Count = 0
                If Not (_DataSource Is Nothing) Then _Count = _DataSource.Tables(1).Rows.Count
            Catch ex As Exception
            End Try

            Return _Count
        End Get
    End Property

    Dim _DataSource As System.Data.DataSet
    ''' <summary>
    ''' The DataSet must hold the settings in table 0 and the tab rows in table 1. Nothing is read
    ''' until OnPreRender.
    ''' </summary>
    Public Property DataSource() As System.Data.DataSet
        Get
            Return _DataSource
        End Get
        Set(ByVal Value As System.Data.DataSet)
            _DataSource = Value
        End Set
    End Property

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Resolves an image file name against _imagePath. Empty or Nothing gives "". Names containing
    ''' "://" past position 0, or starting with "/", pass through unchanged, and so does everything
    ''' when _imagePath is empty. Otherwise the path is prefixed, so "tab.gif" with "images/"
    ''' becomes "images/tab.gif".
    ''' </summary>
    Private Function prepPath(ByVal theFile As String) As String
        If theFile Is Nothing OrElse theFile.Length = 0 Then
            Return ""
        Else
            ' IndexOf > 0 only treats "://" as a scheme marker when something precedes it.
            If _imagePath.Length = 0 Or theFile.IndexOf("://") > 0 Then
                Return theFile
            Else
                If theFile.StartsWith("/") Then
                    Return theFile
                Else
                    Return _imagePath + theFile
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the horizontal strip as one row of tab cells plus an optional line row, above or
    ''' below depending on _IsTop. With no DataSource it builds a single disabled "Blank"
    ''' placeholder tab between line rows.
    ''' </summary>
    Private Function BuildHorizontalTabs() As HtmlTable
        Dim myTable As New HtmlTable()
        Dim myRow As New HtmlTableRow()
        Dim h As Integer, i As Integer = 0, j As Integer = 0

        ' For a horizontal strip, TableSize sets the width only; each tab's own height comes from
        ' TabHeight in AddTab.
        myTable.Width = _TableSize
        myTable.CellPadding = 0
        myTable.CellSpacing = 0
        myTable.Border = 0

        ' i counts the rows visible to the user, so later passes can tell which visible tab is
        ' last. The role check runs again in each pass rather than being cached.
        If Not _DataSource Is Nothing Then
            Dim dbcount As Integer = _DataSource.Tables(1).Rows.Count - 1
            Dim dt As DataRow

            For j = 0 To dbcount
                dt = _DataSource.Tables(1).Rows(j)
                If beldaVan.Security.UserProfile.IsInRoles(dt("AuthorizedRoles")) Then i += 1
            Next

            'determina if the lineline is to be leading the show on the top, if not set then do it here
            If Not _IsTop And Not _LineWidth = 0 Then
                myRow.Cells.Add(AddLineSep(_ForeColor))
                ' The line row gets one leading ForeColor cell, then two cells per visible tab,
                ' then one trailing cell. Under the tab a BGColor cell opens a gap in the line;
                ' here that happens only when CurrentMatch equals the raw URL exactly, which is a
                ' different test from the one the tab row uses.
                For j = 0 To dbcount
                    dt = _DataSource.Tables(1).Rows(j)
                    If beldaVan.Security.UserProfile.IsInRoles(dt("AuthorizedRoles")) Then
                        h += 1
                        If _CurrentMatch = dt("URL") Then
                            myRow.Cells.Add(AddLineSep(_BGColor))
                        Else
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        End If
                        ' Both branches add a ForeColor cell, which sits under the spacer that
                        ' follows each tab.
                        If h <> i Then
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        Else
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        End If
                    End If
                Next
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myTable.Rows.Add(myRow)
                myRow = New HtmlTableRow()
            End If

            ' A 3-pixel leading spacer, so the first tab is inset from the left edge and lines up
            ' with the line row's first cell.
            myRow.Cells.Add(TabSpacer("3"))
            Dim RtnImg, RtnImgOn As RollOver
            Dim intSelectedItem As Integer = -1
            h = 0

            For j = 0 To dbcount
                dt = _DataSource.Tables(1).Rows(j)
                If beldaVan.Security.UserProfile.IsInRoles(dt("AuthorizedRoles")) Then
                    h += 1
                    If _CurrentMatch Is Nothing Then _CurrentMatch = ""
                    ' VB's And and Or do not short-circuit, so every operand is evaluated for each
                    ' row. A row is active when its URL is non-empty, the lower-cased URL occurs
                    ' in CurrentMatch, and Selected equals True; or whenever Selected equals 1.
                    ' For example, CurrentMatch "/app/default.aspx?tabid=5" with URL
                    ' "Default.aspx" is a match.
                    If (Not (dt("URL") = "") And (_CurrentMatch.IndexOf(CType(dt("URL"), String).ToLower) >= 0 Or _CurrentMatch = CType(dt("URL"), String).ToLower) And dt("Selected") = True) Or dt("Selected") = 1 Then
                        ' Holds the index in all rows, not the visible count. The last active tab
                        ' wins, and it stays -1 when nothing matches. The line row below reads it.
                        intSelectedItem = j
                        RtnImgOn = buildImage(dt, True)
                        ' ShowImage must be set and buildImage must have found a usable image;
                        ' otherwise the tab is text-only.
                        If dt("ShowImage") And Not RtnImgOn Is Nothing Then
                            myRow.Cells.Add(AddTab(dt, True, dt("cssCellOn"), RtnImgOn))
                        Else
                            myRow.Cells.Add(AddTab(dt, True, dt("cssCellOn")))
                        End If
                    Else
                        RtnImg = buildImage(dt)
                        If dt("ShowImage") And Not RtnImg Is Nothing Then
                            myRow.Cells.Add(AddTab(dt, False, dt("cssCellOff"), RtnImg))
                        Else
                            myRow.Cells.Add(AddTab(dt, False, dt("cssCellOff")))
                        End If
                    End If
                    ' Each tab but the last is followed by a 1-wide spacer. The last gets a "100%"
                    ' spacer that takes up the remaining width, so with two visible tabs the row
                    ' is [3][tab][1][tab][100%].
                    If Not i = h Then
                        myRow.Cells.Add(TabSpacer)
                    Else
                        myRow.Cells.Add(TabSpacer("100%"))
                    End If
                End If
            Next

            myTable.Rows.Add(myRow)
            h = 0
            myRow = New HtmlTableRow
            ' Same cell pattern as the leading line row. Here the gap under a tab uses
            ' intSelectedItem, so it follows the same active test as the tab row.
            If _IsTop And Not _LineWidth = 0 Then
                myRow.Cells.Add(AddLineSep(_ForeColor))
                Dim DtOn As DataRow
                For j = 0 To dbcount
                    DtOn = _DataSource.Tables(1).Rows(j)
                    If beldaVan.Security.UserProfile.IsInRoles((DtOn("AuthorizedRoles"))) Then
                        h += 1
                        ' intSelectedItem is an index into all rows, and j is the same index, so
                        ' comparing them works even when hidden rows are skipped.
                        If intSelectedItem = j Then
                            myRow.Cells.Add(AddLineSep(_BGColor))
                        Else
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        End If
                        If Not i = h Then
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        Else
                            myRow.Cells.Add(AddLineSep(_ForeColor))
                        End If
                    End If
                Next
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myTable.Rows.Add(myRow)
            End If
        Else
            ' The placeholder draws its lines whatever LineWidth is, because AddLineSep still sets
            ' a height from _LineWidth, even when that is 0.
            If Not _IsTop Then
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myRow.Cells.Add(AddLineSep(_BGColor))
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myTable.Rows.Add(myRow)
                myRow = New HtmlTableRow
            End If
            myRow.Cells.Add(TabSpacer("3"))
            ' Uses the explicit overload because there is no DataRow. IsEnable False makes it
            ' render the text "Blank" as a plain literal, with no link.
            myRow.Cells.Add(AddTab(False, "", "", "Blank", 0, "", 0, 0, 0, "", "", Nothing))
            myRow.Cells.Add(TabSpacer("*"))
            myTable.Rows.Add(myRow)
            If _IsTop Then
                myRow = New HtmlTableRow
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myRow.Cells.Add(AddLineSep(_BGColor))
                myRow.Cells.Add(AddLineSep(_ForeColor))
                myTable.Rows.Add(myRow)
            End If
        End If
        Return myTable
    End Function

    ''' <summary>
    ''' Builds the vertical strip as one table row per tab and one spacer row after each. Optional
    ''' line cells sit on the left or right of every row depending on _IsLeft. An empty DataSource
    ''' gives a single "Blank" placeholder row plus a filler row.
    ''' </summary>
    Private Function BuildVerticleTabs() As HtmlTable
        Dim myTable As New HtmlTable()
        Dim myRow As New HtmlTableRow()
        Dim h As Integer, i, j As Integer
        ' For a vertical strip, TableSize sets the table height; each tab's width comes from
        ' TabHeight in AddTab.
        myTable.Height = _TableSize
        myTable.CellPadding = 0
        myTable.CellSpacing = 0
        myTable.Border = 0

        ' The top row holds a 3-high spacer, framed by a line cell on the chosen side when
        ' LineWidth is non-zero.
        If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
        myRow.Cells.Add(TabSpacer("3"))
        If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
        myTable.Rows.Add(myRow)
        If Not _DataSource Is Nothing Then
            Dim dbcount As Integer = _DataSource.Tables(1).Rows.Count - 1
            Dim dt As DataRow

            ' First pass counts the visible rows into i, so the second pass can give the last tab
            ' the "*" filler spacer.
            For j = 0 To dbcount
                dt = _DataSource.Tables(1).Rows(j)

                If beldaVan.Security.UserProfile.IsInRoles(dt("AuthorizedRoles")) Then i += 1
            Next

            For j = 0 To dbcount
                dt = _DataSource.Tables(1).Rows(j)
                If beldaVan.Security.UserProfile.IsInRoles(dt("AuthorizedRoles")) Then
                    h += 1
                    myRow = New HtmlTableRow
                    Dim rtnImg, rtnImgOn As RollOver
                    If _CurrentMatch Is Nothing Then _CurrentMatch = ""
                    ' Same active-tab test as the horizontal builder. For an active tab the line
                    ' cell beside it uses BGColor, so the line breaks next to the selected tab.
                    If (Not (dt("URL") = "") And (_CurrentMatch.IndexOf(CType(dt("URL"), String).ToLower) >= 0 Or _CurrentMatch = CType(dt("URL"), String).ToLower) And dt("Selected") = True) Or dt("Selected") = 1 Then
                        Dim intSelectedItem As Integer = j
                        rtnImgOn = buildImage(dt, True)
                        If dt("ShowImage") And Not rtnImgOn Is Nothing Then
                            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_BGColor))
                            myRow.Cells.Add(AddTab(dt, True, dt("cssCellOn"), rtnImgOn))
                            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_BGColor))
                        Else
                            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_BGColor))
                            myRow.Cells.Add(AddTab(dt, True, dt("cssCellOn")))
                            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_BGColor))
                        End If
                    Else
                        rtnImg = buildImage(dt)
                        If dt("ShowImage") And Not rtnImg Is Nothing Then
                            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                            myRow.Cells.Add(AddTab(dt, False, dt("cssCellOff"), rtnImg))
                            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                        Else
                            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                            myRow.Cells.Add(AddTab(dt, False, dt("cssCellOff")))
                            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                        End If
                    End If
                    myTable.Rows.Add(myRow)
                    myRow = New HtmlTableRow()
                    ' Spacer rows between tabs are 1 high; after the last visible tab the spacer
                    ' height is "*". The line cells continue down through every spacer row.
                    If Not i = h Then
                        If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                        myRow.Cells.Add(TabSpacer)
                        If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                    Else
                        If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                        myRow.Cells.Add(TabSpacer("*"))
                        If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
                    End If
                    myTable.Rows.Add(myRow)
                End If
            Next
        Else
            ' Placeholder layout when no DataSource is set: one disabled Blank tab and one "*"
            ' spacer row, each with a line cell when LineWidth is non-zero.
            myRow = New HtmlTableRow
            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
            myRow.Cells.Add(AddTab(False, "", "", "Blank", 0, "", 0, 0, 0, "", "", Nothing))
            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
            myTable.Rows.Add(myRow)
            myRow = New HtmlTableRow
            If Not _IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
            myRow.Cells.Add(TabSpacer("*"))
            If IsLeft And Not _LineWidth = 0 Then myRow.Cells.Add(AddLineSep(_ForeColor))
            myTable.Rows.Add(myRow)
        End If

        Return myTable
    End Function

    ''' <summary>
    ''' Turns "name=value|name2=&lt;key&gt;" into a query fragment. A value written as &lt;key&gt;
    ''' is replaced with Page.Request(key), and the pair is dropped when the request has no such
    ''' key. With AddEnd True the result ends in "&amp;"; with False the trailing "&amp;" is
    ''' removed. For example, "a=1|b=&lt;q&gt;" with q=7 gives "a=1&amp;b=7&amp;".
    ''' </summary>
    Private Function BuildVars(ByVal Variables As String, Optional ByVal AddEnd As Boolean = True) As String
        Dim vars As Array
        Dim row As Integer
        Dim VarArr As Array
        Dim VarName As String
        Dim VarValu As String
        BuildVars = ""

        ' Each pair must contain "=", because VarArr(1) is read without a length check.
        vars = Variables.Split("|")
        For row = vars.GetLowerBound(0) To vars.GetUpperBound(0)
            VarArr = vars(row).split("=")
            VarName = CType(VarArr(0), String)
            VarValu = CType(VarArr(1), String)
            If VarValu.StartsWith("<") And VarValu.EndsWith(">") Then
                If Page.Request(VarValu.Substring(1, VarValu.Length - 2)) Is Nothing Then Continue For
                VarValu = Page.Request(VarValu.Substring(1, VarValu.Length - 2))
                BuildVars += VarName & "=" & VarValu & "&"
            Else
                BuildVars += VarName & "=" & VarValu & "&"
            End If
        Next
        ' Both branches leave an empty result unchanged, so no query variables give "".
        If Not BuildVars.EndsWith("&") And BuildVars.Length > 0 And AddEnd Then
            BuildVars &= "&"
        ElseIf BuildVars.EndsWith("&") And BuildVars.Length > 0 And Not AddEnd Then
            BuildVars = Left(BuildVars, BuildVars.Length - 1)
        End If
    End Function

    ''' <summary>
    ''' Builds one line segment. Its thickness is _LineWidth, applied as width for vertical strips
    ''' and as height for horizontal strips; the other dimension comes from its row or column.
    ''' </summary>
    Private Function AddLineSep(Optional ByVal strBGColor As String = "#7898B5") As HtmlTableCell
        Dim myCell As New HtmlTableCell
        myCell.BgColor = strBGColor
        If _IsVerticle Then
            myCell.Width = _LineWidth.ToString
        Else
            myCell.Height = _LineWidth.ToString
        End If
        Return myCell
    End Function

    ''' <summary>
    ''' The spacer's size goes on the axis along the strip: height when vertical, width when
    ''' horizontal. A non-breaking space is added so the browser does not collapse the empty cell.
    ''' </summary>
    Private Function TabSpacer(Optional ByVal strWidth As String = "1") As HtmlTableCell
        Dim myCell As New HtmlTableCell
        If _IsVerticle Then
            myCell.Height = strWidth
        Else
            myCell.Width = strWidth
        End If
        myCell.Controls.Add(New LiteralControl("&nbsp;"))
        Return myCell
    End Function

    ''' <summary>
    ''' Builds a RollOver image for a tab row. It returns Nothing unless the primary image exists:
    ''' imgOver for an active tab, imgUp for an inactive one.
    ''' </summary>
    Private Function buildImage(ByVal imgRow As DataRow, Optional ByVal IsOn As Boolean = False) As RollOver
        Dim myImage As New RollOver
        Dim NoError As Boolean
        Try
            ' An active tab shows its over image as both up and over states, so it looks
            ' highlighted without hovering.
            If IsOn = True Then
                If imgRow("imgOver") <> "" Then
                    NoError = True
                    myImage.ImageOver = Page.ResolveUrl(prepPath(imgRow("imgOver")))
                    myImage.ImageUp = Page.ResolveUrl(prepPath(imgRow("imgOver")))
                End If
            Else
                If imgRow("imgUp") <> "" Then
                    NoError = True
                    myImage.ImageUp = Page.ResolveUrl(prepPath(imgRow("imgUp")))
                End If
                If imgRow("imgOver") <> "" Then myImage.ImageOver = Page.ResolveUrl(prepPath(imgRow("imgOver")))
            End If
            myImage.AltText = imgRow("Title")
            If imgRow("imgDisable") <> "" Then myImage.ImageDisable = Page.ResolveUrl(prepPath(imgRow("imgDisable")))
            If imgRow("imgDown") <> "" Then myImage.ImageDown = Page.ResolveUrl(prepPath(imgRow("imgDown")))

            ' The name is built from IDNavItem, which keeps image names distinct for each tab row.
            myImage.Name = "Image_" & imgRow("IDNavItem")
            myImage.Enable = imgRow("Enable")
        Catch ex As Exception
            ' Exceptions are published and swallowed. If NoError was already True, a partly filled
            ' image is still returned.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
        If NoError Then
            Return myImage
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds one data-bound tab: an outer cell with the row's CSS class, holding a one-row inner
    ''' table of a text or link cell and an optional image cell. The link is built only when the row
    ''' is enabled and has a Title.
    ''' </summary>
    Private Function AddTab(ByVal DataRow As DataRow, ByVal IsActive As Boolean, ByVal strCellClass As String, Optional ByVal imgImage As RollOver = Nothing) As HtmlTableCell
        Dim tblContents As New HtmlTable
        tblContents.CellPadding = 0
        tblContents.CellSpacing = 0
        tblContents.Border = 0
        Dim myRow As New HtmlTableRow
        Dim myCell As New HtmlTableCell
        Dim hlLink As HyperLink = New HyperLink
        Dim AppendPath As String = _linkPath
        Dim strVars As String = ""

        ' The row's own AppendVars become strVars, ending in "&". They are used by the desktop
        ' URL, or joined with _AppendPath for other internal links.
        If Not DataRow("AppendVars") = "" Then strVars = BuildVars(DataRow("AppendVars"))

        Dim innerCell As New HtmlTableCell
        ' Horizontal tabs size by TabHeight in height and cellSize in width, with no wrapping.
        ' Vertical tabs swap the two, and the text cell and inner table stretch to full width.
        If Not _IsVerticle Then
            innerCell.NoWrap = True
            myCell.NoWrap = True
            innerCell.Height = _TabHeight.ToString
            myCell.Height = _TabHeight.ToString
            innerCell.Width = DataRow("cellSize")
            innerCell.VAlign = "middle"
        Else
            innerCell.Width = _TabHeight.ToString
            myCell.Width = _TabHeight.ToString
            innerCell.VAlign = "middle"
            innerCell.Height = DataRow("cellSize")
            myCell.Width = "100%"
            tblContents.Width = "100%"
        End If

        'Set the horizontal alignment
        Select Case DataRow("txtAlign")
            Case 1 'right
                innerCell.Align = "right"
            Case 2 'center
                innerCell.Align = "center"
            Case Else 'default to left if no selection
                innerCell.Align = "left"
        End Select

        Select Case DataRow("txtVAlign")
            Case 1 'bottom
                myCell.VAlign = "bottom"
            Case 2 'middle
                myCell.VAlign = "middle"
            Case Else 'default to top if no selection
                myCell.VAlign = "top"
        End Select

        ' strCellClass is cssCellOn or cssCellOff, chosen by the build methods, so the style alone
        ' marks the active tab.
        innerCell.Attributes("class") = strCellClass
        If DataRow("Enable") Then
            If Not DataRow("Title") = "" Then
                hlLink.Text = DataRow("Title")
                ' Internal rows build the URL from site data kept in Context.Items. External rows
                ' use the URL column as is, with no AppendVars and no AppendPath.
                If DataRow("Internal") Then
                    If DataRow("TabType") > 0 Then
                        ' A positive TabType selects a section from
                        ' Context.Items("System.Sections") and asks it for the link to TabItemID.
                        hlLink.NavigateUrl = CType(Context.Items("System.Sections"), beldaVan.Data.Sections).Section(DataRow("TabType")).PrintLink(DataRow("TabItemID"), -1, -1, False)
                    Else
                        ' The desktop link puts the row's variables ahead of tabid and elid.
                        ' strVars is then cleared so the _AppendPath step below does not add them
                        ' twice.
                        hlLink.NavigateUrl = Context.Items("System.Address") & Context.Items("Start.Desktop") & "?" & strVars & "tabid=" & DataRow("tabid") & "&elid=" & DataRow("elid")
                        strVars = ""
                    End If
                    ' Joins _AppendPath with "?" when there is no query yet, or with nothing or
                    ' "&" depending on how the URL ends. For example, "d.aspx?tabid=3&elid=1" plus
                    ' "lang=en&" gives "d.aspx?tabid=3&elid=1&lang=en&".
                    If Not _AppendPath.Length = 0 Then
                        If hlLink.NavigateUrl.ToString.IndexOf("?") > 0 Then
                            If hlLink.NavigateUrl.ToString.EndsWith("?") Then
                                hlLink.NavigateUrl += strVars & _AppendPath
                            ElseIf hlLink.NavigateUrl.ToString.EndsWith("&") Then
                                hlLink.NavigateUrl += strVars & _AppendPath
                            Else
                                hlLink.NavigateUrl += "&" & strVars & _AppendPath
                            End If
                        Else
                            hlLink.NavigateUrl += "?" & strVars & _AppendPath
                        End If
                    End If
                Else
                    hlLink.NavigateUrl = DataRow("URL").ToString
                End If
                ' Strips one trailing "&" left by BuildVars fragments, so the example above ends
                ' as "...&lang=en".
                If hlLink.NavigateUrl.EndsWith("&") And hlLink.NavigateUrl.Length > 0 Then hlLink.NavigateUrl = Left(hlLink.NavigateUrl, hlLink.NavigateUrl.Length - 1)
                ' The image links to the same address as the text, so either one navigates.
                If Not imgImage Is Nothing Then imgImage.NavigateURL = hlLink.NavigateUrl
                hlLink.CssClass = DataRow("cssLink")
                hlLink.ToolTip = DataRow("Description")
            End If
        End If

        innerCell.VAlign = "middle"
        Dim ImageInnerCell As HtmlTableCell
        ' imgAlign 1 puts the text cell first and the image to its right; any other value puts the
        ' image first.
        Select Case DataRow("imgAlign")
            Case 1
                ' The active tab's link is disabled, so the current tab renders as a link that
                ' does not navigate.
                If Not IsActive Then hlLink.Enabled = True Else hlLink.Enabled = False
                myCell.Controls.Add(hlLink)
                myRow.Controls.Add(myCell)
                If Not imgImage Is Nothing Then
                    ImageInnerCell = New HtmlTableCell
                    If Not DataRow("Description") = "" Then imgImage.AltText = Trim(DataRow("Description"))
                    Select Case DataRow("imgVAlign")
                        Case 1
                            ImageInnerCell.VAlign = "bottom"
                        Case 2
                            ImageInnerCell.VAlign = "middle"
                        Case Else
                            ImageInnerCell.VAlign = "top"
                    End Select
                    ImageInnerCell.Controls.Add(imgImage)
                    myRow.Controls.Add(ImageInnerCell)
                End If
            Case Else
                If Not imgImage Is Nothing Then
                    ImageInnerCell = New HtmlTableCell
                    If Not DataRow("Description") = "" Then imgImage.AltText = Trim(DataRow("Description"))
                    Select Case DataRow("imgVAlign")
                        Case 1
                            ImageInnerCell.VAlign = "bottom"
                        Case 2
                            ImageInnerCell.VAlign = "middle"
                        Case Else
                            ImageInnerCell.VAlign = "top"
                    End Select

                    ImageInnerCell.Controls.Add(imgImage)
                    myRow.Controls.Add(ImageInnerCell)
                End If
                If Not IsActive Then hlLink.Enabled = True Else hlLink.Enabled = False
                myCell.Controls.Add(hlLink)

                myRow.Controls.Add(myCell)
        End Select

        tblContents.Controls.Add(myRow)
        innerCell.Controls.Add(tblContents)

        Return innerCell
    End Function

    ''' <summary>
    ''' Overload driven by explicit arguments rather than a DataRow. It is used for the Blank
    ''' placeholder. It prefixes _linkPath to the URL and shows disabled tabs as plain text instead
    ''' of a link.
    ''' </summary>
    Private Function AddTab(ByVal IsEnable As Boolean, ByVal txtDescription As String, ByVal cellSize As String, ByVal strLinkText As String, ByVal txtVAlign As Integer, ByVal strLinkURL As String, ByVal intImgAlign As Integer, ByVal intImgVAlign As Integer, ByVal intTabAlign As Integer, ByVal strCellClass As String, ByVal strLinkClass As String, Optional ByVal imgImage As RollOver = Nothing) As HtmlTableCell
        Dim tblContents As New HtmlTable
        tblContents.CellPadding = 0
        tblContents.CellSpacing = 0
        tblContents.Border = 0
        Dim myRow As New HtmlTableRow
        Dim myCell As New HtmlTableCell
        Dim hlLink As HyperLink = New HyperLink
        Dim AppendPath As String = _linkPath

        ' URLs containing http:, ftp: or mailto: anywhere are treated as absolute and get no
        ' _linkPath prefix.
        If strLinkURL.IndexOf("http:") > -1 Or strLinkURL.IndexOf("ftp:") > -1 Or strLinkURL.IndexOf("mailto:") > -1 Then
            AppendPath = ""
        End If

        Dim innerCell As New HtmlTableCell
        If Not _IsVerticle Then
            innerCell.NoWrap = True
            myCell.NoWrap = True
            innerCell.Height = _TabHeight.ToString
            myCell.Height = _TabHeight.ToString
            innerCell.Width = cellSize
            innerCell.VAlign = "middle"
        Else
            innerCell.Width = _TabHeight.ToString
            myCell.Width = _TabHeight.ToString
            innerCell.VAlign = "middle"
            innerCell.Height = cellSize
            myCell.Width = "100%"
            tblContents.Width = "100%"
        End If

        'Set the horizontal alignment
        Select Case intTabAlign
            Case 1 'right
                innerCell.Align = "right"
            Case 2 'center
                innerCell.Align = "center"
            Case Else 'default to left if no selection
                innerCell.Align = "left"
        End Select

        Select Case txtVAlign
            Case 1 'bottom
                myCell.VAlign = "bottom"
            Case 2 'middle
                myCell.VAlign = "middle"
            Case Else 'default to top if no selection
                myCell.VAlign = "top"
        End Select

        innerCell.Attributes("class") = strCellClass
        If IsEnable Then
            If Not strLinkText = "" Then
                hlLink.Text = Trim(strLinkText)
                If Not strLinkURL = "" Then
                    hlLink.NavigateUrl = AppendPath & strLinkURL
                    ' Joins _AppendPath in the same way as the DataRow overload, but without row
                    ' variables, and no trailing "&" is stripped afterwards.
                    If Not _AppendPath = "" Then
                        If hlLink.NavigateUrl.ToString.IndexOf("?") > 0 Then
                            If hlLink.NavigateUrl.ToString.EndsWith("?") Then
                                hlLink.NavigateUrl = hlLink.NavigateUrl & _AppendPath
                            ElseIf hlLink.NavigateUrl.ToString.EndsWith("&") Then
                                hlLink.NavigateUrl = hlLink.NavigateUrl & _AppendPath
                            Else
                                hlLink.NavigateUrl = hlLink.NavigateUrl & "&" & _AppendPath
                            End If
                        Else
                            hlLink.NavigateUrl = hlLink.NavigateUrl & "?" & _AppendPath
                        End If
                    End If
                    If Not imgImage Is Nothing Then imgImage.NavigateURL = hlLink.NavigateUrl
                End If
                hlLink.CssClass = strLinkClass
                hlLink.ToolTip = txtDescription
            End If
        End If

        innerCell.VAlign = "middle"
        Select Case intImgAlign
            Case 1
                ' When IsEnable is False, the trimmed text is added as a literal, so no HyperLink
                ' is rendered at all.
                If Not IsEnable Then
                    myCell.Controls.Add(New LiteralControl(Trim(strLinkText)))
                Else
                    myCell.Controls.Add(hlLink)
                End If
                myRow.Controls.Add(myCell)
                If Not imgImage Is Nothing Then
                    Dim imageInnerCell As New HtmlTableCell
                    If Not txtDescription = "" Then imgImage.AltText = Trim(txtDescription)
                    Select Case intImgVAlign
                        Case 1
                            imageInnerCell.VAlign = "bottom"
                        Case 2
                            imageInnerCell.VAlign = "middle"
                        Case Else
                            imageInnerCell.VAlign = "top"
                    End Select
                    imageInnerCell.Controls.Add(imgImage)
                    myRow.Controls.Add(imageInnerCell)
                End If
            Case Else
                If Not imgImage Is Nothing Then
                    Dim imageInnerCell As New HtmlTableCell
                    If Not txtDescription = "" Then imgImage.AltText = Trim(txtDescription)
                    Select Case intImgVAlign
                        Case 1
                            imageInnerCell.VAlign = "bottom"
                        Case 2
                            imageInnerCell.VAlign = "middle"
                        Case Else
                            imageInnerCell.VAlign = "top"
                    End Select
                    imageInnerCell.Controls.Add(imgImage)
                    myRow.Controls.Add(imageInnerCell)
                End If
                If Not IsEnable Then
                    myCell.Controls.Add(New LiteralControl(Trim(strLinkText)))
                Else
                    myCell.Controls.Add(hlLink)
                End If
                myRow.Controls.Add(myCell)
        End Select

        tblContents.Controls.Add(myRow)
        innerCell.Controls.Add(tblContents)

        Return innerCell
    End Function
#End Region

#Region " Overiding functions "
    ''' <summary>
    ''' The strip is built in PreRender, after page code has had its chance to set properties and
    ''' the DataSource. A DataSource present at that point overrides LineWidth, TableSize and the
    ''' direction flags.
    ''' </summary>
    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
        MyBase.OnPreRender(e)
        Dim tsTable As New HtmlTable
        Dim dt As DataRow
        Try
            If Not _DataSource Is Nothing Then
                ' Settings come from the first row of table 0. Colours are stored without "#",
                ' which is added here. An empty string keeps the current value.
                dt = _DataSource.Tables(0).Rows(0)
                If Not dt("DirWidth") = 0 Then _TabHeight = dt("DirWidth")
                If Not dt("ForeColor") = "" Then _ForeColor = "#" & dt("ForeColor")
                If Not dt("BGColor") = "" Then _BGColor = "#" & dt("BGColor")
                If Not dt("ImagePath") = "" Then _imagePath = dt("ImagePath")
                ' The settings row's variables become the shared _AppendPath joined to every
                ' internal tab link. <key> values are read from the current request.
                If Not dt("AppendVars") = "" Then _AppendPath = BuildVars(dt("AppendVars"))
                _LineWidth = dt("Drawline")
                _TableSize = dt("DirSize")
                ' Direction 0 gives a horizontal strip with the line below the tabs, and 1 with
                ' the line above. Any other value gives a vertical strip: with 2 the tabs sit left
                ' of the line, otherwise right of it.
                If dt("Direction") = 0 Or dt("Direction") = 1 Then
                    _IsVerticle = False
                    If dt("Direction") = 0 Then _IsTop = True Else _IsTop = False
                    tsTable = BuildHorizontalTabs()
                Else
                    _IsVerticle = True
                    If dt("Direction") = 2 Then _IsLeft = True Else _IsLeft = False
                    tsTable = BuildVerticleTabs()
                End If
            Else
                tsTable = BuildHorizontalTabs()
            End If
            ' The table is added only if building succeeded, because an exception skips this line.
            Controls.Add(tsTable)
        Catch ex As Exception
            ' Errors while building are published and swallowed, so the page still renders,
            ' without the tab strip.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
#End Region
End Class
End Namespace
