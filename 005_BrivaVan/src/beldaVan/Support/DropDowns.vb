' Builds and reads back ASP.NET option lists for the site's settings screens, on top of the core
' DropDowns class. Each Shared pair works as a round trip. A ...Dropdown function fills a
' DropDownList with fixed label/value items and marks the item whose value matches the integer
' passed in. The matching ...Print function turns a stored integer back into the same label, so
' the two must change together whenever an option is added, renamed or renumbered. The instance
' functions instead query a data class opened on mConnection: they add an optional "all" item
' valued -1, then one item per returned row, or a single "none" item when the first table is
' empty. The tree and menu variants walk a parent/child table recursively, indent each level with
' dashes, and use the parentHash field so each node ID is expanded at most once per call.
Imports BrivaVan
Imports System.Web
Imports System.Web.UI.WebControls
Imports beldaVan.Core.Support
Imports BrivaVan.Data
Imports System.Data
Imports System.Data.SqlClient

Namespace Global.beldaVan.Support
    ''' <summary>
    ''' Adds the site-specific lists to the inherited core lists. Every list-building function
    ''' returns the same control it filled, so callers can pass an existing control or use the
    ''' returned one. The Shared functions need no instance. The database-backed ones are instance
    ''' members because they read mConnection.
    ''' </summary>
    Public Class DropDowns
        Inherits beldaVan.Core.Support.DropDowns

#Region " Local Constructors "

        ''' <summary>
        ''' Set of node IDs already expanded during the current tree or menu walk. TreeDropdown and
        ''' MenuDropdown replace it with a new KeyedList before walking, and ReadSubTree and
        ''' ReadSubMenu add each StartNode before reading its children. Because it lives on the
        ''' instance, the recursive helpers share it without it being passed as an argument. It
        ''' stays Nothing until one of those top-level calls creates it.
        ''' </summary>
        Private parentHash As KeyedList

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Each constructor hands its arguments unchanged to the base constructor with the same
        ''' shape. This class adds no construction logic of its own, and its only field, parentHash,
        ''' is created later by the tree and menu functions.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
        End Sub

        Public Sub New(ByRef theRequest As HttpRequest)
            MyBase.New(theRequest)
        End Sub

        Public Sub New(ByRef theContext As HttpContext)
            MyBase.New(theContext)
        End Sub

        Public Sub New(ByVal theConnection As String, ByRef theContext As HttpContext)
            MyBase.New(theConnection, theContext)
        End Sub

        Public Sub New(ByVal theConnection As String, ByRef theRequest As HttpRequest)
            MyBase.New(theConnection, theRequest)
        End Sub

        ''' <summary>
        ''' Fullest overload: connection, context and request are forwarded together, in the same
        ''' order the base constructor receives them.
        ''' </summary>
        Public Sub New(ByVal theConnection As String, ByRef theContext As HttpContext, ByRef theRequest As HttpRequest)
            MyBase.New(theConnection, theContext, theRequest)
        End Sub

#End Region

        ''' <summary>
        ''' Fills aDrop with two docking positions, valued 0 and 1. iSel starts at the first item,
        ''' so any SelectedFocus other than 1 (for example 0, 5 or -1) leaves "Bottom Left"
        ''' selected, and only 1 moves the selection. If aDrop is Nothing, a new list is created;
        ''' because the parameter is ByRef, the caller's variable receives it as well as the return
        ''' value.
        ''' </summary>
        Public Shared Function PopupDockingDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            ' Creating the list first means the Nothing test on the next line always passes.
            ' Items.Clear then removes items from any earlier fill, so repeated calls neither
            ' duplicate options nor leave a second item marked selected.
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            ' ListItem stores text and value as strings, so the integer 0 is converted to "0".
            ' That string is what SelectedValue returns on postback, and callers convert it back
            ' before passing it to PopupDockingPrint.
            Dim iCur As New ListItem("Bottom Left", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Bottom Right", 1)
            If (SelectedFocus = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            ' At most one item gets Selected = True, because the list was just cleared and iSel
            ' holds a single reference. A DropDownList refuses to render with more than one
            ' selected item, so this single assignment keeps that rule.
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Reverse of PopupStyleDropdown: it maps a stored value from 0 to 4 to its label, so 2
        ''' gives "XP Olive" and 4 gives "Custom (CSS)". A value outside 0..4 matches no Case, so
        ''' the function ends without a Return and yields Nothing. Callers displaying the result
        ''' must allow for that.
        ''' </summary>
        Public Shared Function PopupStylePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("XP Blue")
                Case 1
                    Return ("XP Silver")
                Case 2
                    Return ("XP Olive")
                Case 3
                    Return ("System Message")
                Case 4
                    Return ("Custom (CSS)")
            End Select
        End Function
        ''' <summary>
        ''' Five styles, valued 0 to 4 in display order. Selection is primed with item 0, so
        ''' SelectedFocus 3 selects "System Message" while 7 or -1 fall back to "XP Blue". The
        ''' labels must stay identical to those in PopupStylePrint, so that a saved value prints the
        ''' same text it was chosen under.
        ''' </summary>
        Public Shared Function PopupStyleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("XP Blue", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("XP Silver", 1)
            If (SelectedFocus = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("XP Olive", 2)
            If (SelectedFocus = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("System Message", 3)
            If (SelectedFocus = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Custom (CSS)", 4)
            If (SelectedFocus = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Labels for the two docking values. Anything other than 0 or 1 returns Nothing, although
        ''' PopupDockingDropdown shows such a value as "Bottom Left", because that list primes its
        ''' selection with the first item.
        ''' </summary>
        Public Shared Function PopupDockingPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Bottom Left")
                Case 1
                    Return ("Bottom Right")
            End Select
        End Function
        ''' <summary>
        ''' Values here start at 1, not 0: "Message Window" is 1 and "Open Link" is 2. The default
        ''' SelectedFocus of 0 matches neither, but iSel was primed with the first item, so 0 and
        ''' every value other than 2 select "Message Window".
        ''' </summary>
        Public Shared Function PopupActionDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Message Window", 1)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Open Link", 2)
            If (SelectedFocus = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Maps 1 and 2 back to the action labels. The dropdown's default argument, 0, prints as
        ''' Nothing here, even though the dropdown displays it as "Message Window".
        ''' </summary>
        Public Shared Function PopupActionPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 1
                    Return ("Message Window")
                Case 2
                    Return ("Open Link")
            End Select
        End Function
        ''' <summary>
        ''' Chart types are listed in display order, but their values are not sequential: 0 to 5,
        ''' then 20, 19, 22, 21, 31, 32, 30, 33, 15 and 16. Selection matches by value, not
        ''' position, so SelectedFocus 30 selects "Stack Area Chart", the thirteenth item. A value
        ''' not in the list, such as 6, leaves "Column Chart" selected because iSel was primed with
        ''' it.
        ''' </summary>
        Public Shared Function GraphTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Column Chart", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Bar Chart", 1)
            If (SelectedFocus = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Area Chart", 2)
            If (SelectedFocus = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Line Chart", 3)
            If (SelectedFocus = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Pie Chart", 4)
            If (SelectedFocus = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Bubble Chart", 5)
            If (SelectedFocus = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Doughnut Chart", 20)
            If (SelectedFocus = 20) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Radar Chart", 19)
            If (SelectedFocus = 19) Then iSel = iNew
            aDrop.Items.Add(iNew)


            ' Any entry added to this list needs the same value in GraphTypePrint, or saved charts
            ' of that type print as Nothing.
            iNew = New ListItem("Spline Area Chart", 22)
            If (SelectedFocus = 22) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Spline Chart", 21)
            If (SelectedFocus = 21) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Line Chart", 31)
            If (SelectedFocus = 31) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Spline Chart", 32)
            If (SelectedFocus = 32) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Area Chart", 30)
            If (SelectedFocus = 30) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Spline Area Chart", 33)
            If (SelectedFocus = 33) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Bar Chart", 15)
            If (SelectedFocus = 15) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stack Column Chart", 16)
            If (SelectedFocus = 16) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Maps each chart value to the label GraphTypeDropdown used for it. Cases are matched by
        ''' value, so their order does not matter: 19 returns "Radar Chart", 15 returns "Stack Bar
        ''' Chart", and 7 falls through to Nothing.
        ''' </summary>
        Public Shared Function GraphTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Column Chart")
                Case 1
                    Return ("Bar Chart")
                Case 2
                    Return ("Area Chart")
                Case 3
                    Return ("Line Chart")
                Case 4
                    Return ("Pie Chart")
                Case 5
                    Return ("Bubble Chart")
                Case 20
                    Return ("Doughnut Chart")

                Case 19
                    Return ("Radar Chart")
                Case 22
                    Return ("Spline Area Chart")
                Case 21
                    Return ("Spline Chart")
                Case 31
                    Return ("Stack Line Chart")
                Case 32
                    Return ("Stack Spline Chart")
                Case 30
                    Return ("Stack Area Chart")
                Case 33
                    Return ("Stack Spline Area Chart")
                Case 15
                    Return ("Stack Bar Chart")
                Case 16
                    Return ("Stack Column Chart")
            End Select
        End Function
        ''' <summary>
        ''' Three source choices, valued 0 to 2. iSel is primed with "Desktop Source", so any value
        ''' other than 1 or 2, including negatives, shows that item.
        ''' </summary>
        Public Shared Function ModuleFocusDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Desktop Source", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Mobile Source", 1)
            If (SelectedFocus = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Edit Source", 2)
            If (SelectedFocus = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Returns Nothing for values outside 0..2, whereas ModuleFocusDropdown would display them
        ''' as "Desktop Source".
        ''' </summary>
        Public Shared Function ModuleFocusPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Desktop Source")
                Case 1
                    Return ("Mobile Source")
                Case 2
                    Return ("Edit Source")
            End Select
        End Function

        ''' <summary>
        ''' Four tab types, valued 0 to 3, defaulting to "Page Listing" for any unmatched value.
        ''' TabDropdown does not call TabTypePrint; it builds its own suffix text from a TypeType
        ''' column, with different wording such as "(Group Items)" for value 2.
        ''' </summary>
        Public Shared Function TabTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Page Listing", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Panel Items", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Group Listing", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Section Listing", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 3 gives "Section Listing". 4 or -1 give Nothing.
        ''' </summary>
        Public Shared Function TabTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Page Listing")
                Case 1
                    Return ("Panel Items")
                Case 2
                    Return ("Group Listing")
                Case 3
                    Return ("Section Listing")
            End Select
        End Function

        ''' <summary>
        ''' An optional prompt item comes first, then seven alignments valued 0 to 6. The prompt
        ''' carries value -1 and is selected for the default SelectedAlign of -1. When SelectText is
        ''' empty, no prompt is added, and a SelectedAlign of -1 then leaves iSel Nothing, so no
        ''' item is explicitly selected.
        ''' </summary>
        Public Shared Function MenuAlignDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedAlign As Integer = -1, Optional ByVal SelectText As String = "Select alignment") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As ListItem
            ' iSel starts as Nothing here, unlike the lists that prime it with their first item.
            ' An unmatched SelectedAlign, such as 9, therefore selects nothing.
            Dim iSel As ListItem
            ' The string length is used as a Boolean: any non-zero length adds the prompt, and a
            ' zero length skips it.
            If SelectText.Length Then
                iCur = New ListItem(SelectText, -1)
                If (SelectedAlign = -1) Then iSel = iCur
                aDrop.Items.Add(iCur)
            End If
            iCur = New ListItem("None", 0)
            If (SelectedAlign = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("TopLeft", 1)
            If (SelectedAlign = 1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("TopMiddle", 2)
            If (SelectedAlign = 2) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("TopRight", 3)
            If (SelectedAlign = 3) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("BottomLeft", 4)
            If (SelectedAlign = 4) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("BottomMiddle", 5)
            If (SelectedAlign = 5) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("BottomRight", 6)
            If (SelectedAlign = 6) Then iSel = iCur
            aDrop.Items.Add(iCur)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' -1 returns whatever SelectText the caller passes. To print the prompt the same way it
        ''' was displayed, pass the same text given to MenuAlignDropdown. Values outside -1..6
        ''' return Nothing.
        ''' </summary>
        Public Shared Function MenuAlignPrint(ByVal IsSelected As Integer, Optional ByVal SelectText As String = "Select alignment") As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case 1
                    Return ("TopLeft")
                Case -1
                    Return (SelectText)
                Case 2
                    Return ("TopMiddle")
                Case 3
                    Return ("TopRight")
                Case 4
                    Return ("BottomLeft")
                Case 5
                    Return ("BottomMiddle")
                Case 6
                    Return ("BottomRight")
            End Select
        End Function

        ''' <summary>
        ''' Builds the list from the Infragistics UltraChart ChartType enumeration rather than from
        ''' fixed strings. It adds one item per enum member name, in the order Enum.GetNames returns
        ''' them, and values each item with that member. Adding or removing members in the
        ''' referenced library changes this list with no edit here.
        ''' </summary>
        Public Shared Function LightSchemeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            Dim hScheme As ListItem
            Dim iSel As ListItem
            Dim ColorScheme As Type = GetType(Infragistics.UltraChart.Shared.Styles.ChartType)
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim fields As String() = [Enum].GetNames(ColorScheme)
            For Each s As String In fields
                ' Enum.Parse turns the name back into its enum value. That value is passed where
                ' ListItem expects a string and, on the next line, compared with the integer
                ' SelectedType; both steps rely on implicit run-time conversion.
                hScheme = New ListItem(s, [Enum].Parse(ColorScheme, s))
                ' If two member names share one underlying value, both match, and the one parsed
                ' last becomes the selection, because iSel is overwritten on each match.
                If (SelectedType = [Enum].Parse(ColorScheme, s)) Then
                    iSel = hScheme
                End If
                aDrop.Items.Add(hScheme)
            Next
            ' iSel is still Nothing when SelectedType matches no member, so the list is returned
            ' with no explicit selection.
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Casts the stored integer to ChartType and returns the member name. An integer with no
        ''' matching member comes back as its own digits rather than Nothing, which differs from
        ''' every hand-written Print function in this class.
        ''' </summary>
        Public Shared Function LightSchemePrint(ByVal IsSelected As Integer) As String
            Return CType(IsSelected, Infragistics.UltraChart.Shared.Styles.ChartType).ToString
        End Function

        ''' <summary>
        ''' Six quality levels, valued 0 to 5. iSel is set only on an exact match, so 0 selects
        ''' "Best" but -1 or 6 leaves nothing selected, unlike the lists that prime their first
        ''' item.
        ''' </summary>
        Public Shared Function FlashQualityDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedQuality As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Best", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedQuality = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("High", 1)
            If (SelectedQuality = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Medium", 2)
            If (SelectedQuality = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Auto High", 3)
            If (SelectedQuality = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Auto Low", 4)
            If (SelectedQuality = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Low", 5)
            If (SelectedQuality = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 3 gives "Auto High" and 5 gives "Low". Anything outside 0..5 gives Nothing.
        ''' </summary>
        Public Shared Function FlashQualityPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Best")
                Case 1
                    Return ("High")
                Case 2
                    Return ("Medium")
                Case 3
                    Return ("Auto High")
                Case 4
                    Return ("Auto Low")
                Case 5
                    Return ("Low")
            End Select
        End Function

        ''' <summary>
        ''' Four menu styles, valued 0 to 3. The first item is chosen for SelectedType &lt;= 0, so
        ''' negatives also map to "Classic Horizontal", while values above 3 select nothing.
        ''' </summary>
        Public Shared Function MenuStyleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Classic Horizontal", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Classic Vertical", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Definable - Horizontal", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Definable - Vertical", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Negative values return Nothing here, even though MenuStyleDropdown displays them as
        ''' "Classic Horizontal".
        ''' </summary>
        Public Shared Function MenuStylePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Classic Horizontal")
                Case 1
                    Return ("Classic Vertical")
                Case 2
                    Return ("Definable - Horizontal")
                Case 3
                    Return ("Definable - Vertical")
            End Select
        End Function
        ''' <summary>
        ''' Two orientations. SelectedType &lt;= 0 selects "Horizontal" (0), exactly 1 selects the
        ''' item labelled "Verticle" as spelled, and 2 or more selects nothing.
        ''' </summary>
        Public Shared Function MenuOrientationDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Horizontal", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Verticle", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Only 0 returns "Horizontal". Case Else turns every other value, negatives and values
        ''' above 1 included, into "Verticle". For example, -1 prints "Verticle" although
        ''' MenuOrientationDropdown would show it as Horizontal.
        ''' </summary>
        Public Shared Function MenuOrientationPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Horizontal")
                Case Else
                    Return ("Verticle")
            End Select
        End Function
        ''' <summary>
        ''' Two item types, "Default" (0) and "Grip" (1). Values &lt;= 0 select Default, and values
        ''' above 1 select nothing.
        ''' </summary>
        Public Shared Function MenuItemTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Default", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Grip", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Every non-zero value prints as "Grip" through Case Else, so this never returns Nothing.
        ''' </summary>
        Public Shared Function MenuItemTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Default")
                Case Else
                    Return ("Grip")
            End Select
        End Function

        ''' <summary>
        ''' Font styles valued 0 to 2. Values &lt;= 0 select "Normal", and values above 2 leave the
        ''' list with no selection.
        ''' </summary>
        Public Shared Function MenuItemStyleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Normal", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Italic", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Oblique", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Italic". A value outside 0..2 gives Nothing.
        ''' </summary>
        Public Shared Function MenuItemStylePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Normal")
                Case 1
                    Return ("Italic")
                Case 2
                    Return ("Oblique")
            End Select
        End Function

        ''' <summary>
        ''' Text decorations valued 0 to 4, in this display order: None, Blink, Line-Through,
        ''' Underline, Overline. Values &lt;= 0 select "None".
        ''' </summary>
        Public Shared Function MenuItemTextDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("None", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Blink", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Line-Through", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Underline", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Overline", 4)
            If (SelectedType = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Must list the same five values as MenuItemTextDropdown. 4 gives "Overline", and 5 or -1
        ''' give Nothing.
        ''' </summary>
        Public Shared Function MenuItemTextPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case 1
                    Return ("Blink")
                Case 2
                    Return ("Line-Through")
                Case 3
                    Return ("Underline")
                Case 4
                    Return ("Overline")
            End Select
        End Function

        ''' <summary>
        ''' Thirteen weight options. Values are list positions, not weights: "100" is stored as 4
        ''' and "900" as 12. Code that needs the numeric weight has to go through
        ''' MenuItemWeightPrint; for example, 7 gives "400". Values &lt;= 0 select "Normal".
        ''' </summary>
        Public Shared Function MenuItemWeightDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Normal", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Bold", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Bolder", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Lighter", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            ' From here on, each label adds 100 while its value adds 1, so a label equals (value -
            ' 3) * 100; for example, value 9 is "600".
            iNew = New ListItem("100", 4)
            If (SelectedType = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("200", 5)
            If (SelectedType = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("300", 6)
            If (SelectedType = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("400", 7)
            If (SelectedType = 7) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("500", 8)
            If (SelectedType = 8) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("600", 9)
            If (SelectedType = 9) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("700", 10)
            If (SelectedType = 10) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("800", 11)
            If (SelectedType = 11) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("900", 12)
            If (SelectedType = 12) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 10 gives "700" and 3 gives "Lighter". Anything outside 0..12 returns Nothing.
        ''' </summary>
        Public Shared Function MenuItemWeightPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Normal")
                Case 1
                    Return ("Bold")
                Case 2
                    Return ("Bolder")
                Case 3
                    Return ("Lighter")
                Case 4
                    Return ("100")
                Case 5
                    Return ("200")
                Case 6
                    Return ("300")
                Case 7
                    Return ("400")
                Case 8
                    Return ("500")
                Case 9
                    Return ("600")
                Case 10
                    Return ("700")
                Case 11
                    Return ("800")
                Case 12
                    Return ("900")

            End Select
        End Function
        ''' <summary>
        ''' Eight expand effects, valued 0 to 7, ending with "Random". Values &lt;= 0 select "None",
        ''' and values above 7 select nothing.
        ''' </summary>
        Public Shared Function MenuExpandEffectDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("None", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Inset", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Pixelate", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stretch Left/Right", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stretch Top/Down", 4)
            If (SelectedType = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Dissolve", 5)
            If (SelectedType = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Square Iris", 6)
            If (SelectedType = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Random", 7)
            If (SelectedType = 7) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Numbering here differs from MenuEffectPrint. "Inset" is 1 here but 2 there, and "Square
        ''' Iris" is 6 here but 7 there, so the two Print functions cannot be used for each other's
        ''' values.
        ''' </summary>
        Public Shared Function MenuExpandEffectPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case 1
                    Return ("Inset")
                Case 2
                    Return ("Pixelate")
                Case 3
                    Return ("Stretch Left/Right")
                Case 4
                    Return ("Stretch Top/Down")
                Case 5
                    Return ("Dissolve")
                Case 6
                    Return ("Square Iris")
                Case 7
                    Return ("Random")
            End Select
        End Function
        ''' <summary>
        ''' Eight effects, valued 0 to 7. "Fade" takes value 1, which shifts Inset through Square
        ''' Iris up by one compared with MenuExpandEffectDropdown, and there is no "Random". Values
        ''' &lt;= 0 select "None".
        ''' </summary>
        Public Shared Function MenuEffectDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("None", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Fade", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Inset", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Pixelate", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stretch Left/Right", 4)
            If (SelectedType = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Stretch Top/Down", 5)
            If (SelectedType = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Dissolve", 6)
            If (SelectedType = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Square Iris", 7)
            If (SelectedType = 7) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Fade" and 7 gives "Square Iris". 8 gives Nothing.
        ''' </summary>
        Public Shared Function MenuEffectPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case 1
                    Return ("Fade")
                Case 2
                    Return ("Inset")
                Case 3
                    Return ("Pixelate")
                Case 4
                    Return ("Stretch Left/Right")
                Case 5
                    Return ("Stretch Top/Down")
                Case 6
                    Return ("Dissolve")
                Case 7
                    Return ("Square Iris")
            End Select
        End Function
        ''' <summary>
        ''' Two behaviours, "None" (0) and "Mixed Script" (1). Values &lt;= 0 select None, and
        ''' values above 1 select nothing.
        ''' </summary>
        Public Shared Function MenuBehaviorDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("None", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Mixed Script", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Every non-zero value, including 2 or -1, prints as "Mixed Script".
        ''' </summary>
        Public Shared Function MenuBehaviorPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case Else
                    Return ("Mixed Script")
            End Select
        End Function
        ''' <summary>
        ''' Three docking states, valued 0 to 2. Values &lt;= 0 select "UnDocked".
        ''' </summary>
        Public Shared Function MenuStateDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("UnDocked", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Top", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Bottom", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 2 gives "Bottom". 3 gives Nothing.
        ''' </summary>
        Public Shared Function MenuStatePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("UnDocked")
                Case 1
                    Return ("Top")
                Case 2
                    Return ("Bottom")
            End Select
        End Function
        ''' <summary>
        ''' Eight expand directions, valued 0 to 7 in the order below, above, right, left, each in
        ''' two variants. Values &lt;= 0 select "BelowLeft".
        ''' </summary>
        Public Shared Function MenuExpandDirectionDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("BelowLeft", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("BelowRight", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("AboveLeft", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("AboveRight", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("RightDown", 4)
            If (SelectedType = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("RightUp", 5)
            If (SelectedType = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("LeftDown", 6)
            If (SelectedType = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("LeftUp", 7)
            If (SelectedType = 7) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 5 gives "RightUp" and 7 gives "LeftUp". Values outside 0..7 give Nothing.
        ''' </summary>
        Public Shared Function MenuExpandDirectionPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("BelowLeft")
                Case 1
                    Return ("BelowRight")
                Case 2
                    Return ("AboveLeft")
                Case 3
                    Return ("AboveRight")
                Case 4
                    Return ("RightDown")
                Case 5
                    Return ("RightUp")
                Case 6
                    Return ("LeftDown")
                Case 7
                    Return ("LeftUp")
            End Select
        End Function

        ''' <summary>
        ''' Four group types, valued 0 to 3. Values &lt;= 0 select "Miscellaneous", and values above
        ''' 3 select nothing.
        ''' </summary>
        Public Shared Function GroupTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Miscellaneous", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Related Information", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("See Also", 2)
            If (SelectedType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Whome Also", 3)
            If (SelectedType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Labels must match GroupTypeDropdown exactly, including the spelling "Whome Also" for 3.
        ''' </summary>
        Public Shared Function GroupTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Miscellaneous")
                Case 1
                    Return ("Related Information")
                Case 2
                    Return ("See Also")
                Case 3
                    Return ("Whome Also")
            End Select
        End Function
        ''' <summary>
        ''' Clamps at both ends: &lt;= 0 selects "Function" and &gt;= 2 selects "In Line". Every
        ''' integer therefore selects exactly one item.
        ''' </summary>
        Public Shared Function ScriptTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Function", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Page Execute", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("In Line", 2)
            If (SelectedType >= 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Does not clamp as ScriptTypeDropdown does: 3 prints as Nothing even though the dropdown
        ''' shows it as "In Line".
        ''' </summary>
        Public Shared Function ScriptTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Function")
                Case 1
                    Return ("Page Execute")
                Case 2
                    Return ("In Line")
            End Select
        End Function

        ''' <summary>
        ''' iSel is primed with "Above", and any value &gt;= 3 selects "Right". Negatives therefore
        ''' show as Above, and anything past 3 shows as Right.
        ''' </summary>
        Public Shared Function IconPlacementDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedExpand As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Above", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Below", 1)
            If (SelectedExpand = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Left", 2)
            If (SelectedExpand = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Right", 3)
            If (SelectedExpand >= 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Exact values only: 0 to 3 map to Above, Below, Left and Right. 4 gives Nothing.
        ''' </summary>
        Public Shared Function IconPlacementPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Above")
                Case 1
                    Return ("Below")
                Case 2
                    Return ("Left")
                Case 3
                    Return ("Right")
            End Select
        End Function

        ''' <summary>
        ''' Clamps at both ends: &lt;= 0 selects the OnClick image mode, and &gt;= 2 selects
        ''' "Browser ScrollBars".
        ''' </summary>
        Public Shared Function ScrollModeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedScroll As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Custom Images, OnClick", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedScroll <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Custom Images, OnMouseOver", 1)
            If (SelectedScroll = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Browser ScrollBars", 2)
            If (SelectedScroll >= 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Exact values only. 3 prints as Nothing though ScrollModeDropdown shows it as "Browser
        ''' ScrollBars".
        ''' </summary>
        Public Shared Function ScrollModePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Custom Images, OnClick")
                Case 1
                    Return ("Custom Images, OnMouseOver")
                Case 2
                    Return ("Browser ScrollBars")
            End Select
        End Function

        ''' <summary>
        ''' Clamps at both ends like ScrollModeDropdown: &lt;= 0 selects value 0, and &gt;= 2
        ''' selects value 2. The third label carries a trailing space that ExpandPrint's text lacks,
        ''' so comparing the selected item's Text with ExpandPrint(2) does not match.
        ''' </summary>
        Public Shared Function ExpandDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedExpand As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Single Calculated Height", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedExpand <= 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Single Content Height", 1)
            If (SelectedExpand = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Multi Content Height ", 2)
            If (SelectedExpand >= 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Single Content Height". 2 gives "Multi Content Height" without the
        ''' dropdown's trailing space.
        ''' </summary>
        Public Shared Function ExpandPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Single Calculated Height")
                Case 1
                    Return ("Single Content Height")
                Case 2
                    Return ("Multi Content Height")
            End Select
        End Function
        ''' <summary>
        ''' 0 selects "No Effect". Any non-zero value, negative included, selects "Slide" (value 1),
        ''' so every integer selects one item.
        ''' </summary>
        Public Shared Function EffectDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedEffect As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("No Effect", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedEffect = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Slide", 1)
            If (SelectedEffect <> 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Agrees with EffectDropdown for every integer: 0 is "No Effect" and all others are
        ''' "Slide".
        ''' </summary>
        Public Shared Function EffectPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("No Effect")
                Case Else : Return ("Slide")
            End Select
        End Function

        ''' <summary>
        ''' Display order differs from value order: Most Popular 0, Most Recent 2, Suggested 1, All
        ''' 3. Selection is by value, so SelectedListType 1 selects the third item, "Suggested". An
        ''' unmatched value selects nothing.
        ''' </summary>
        Public Shared Function ListTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedListType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Most Popular", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedListType = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Most Recent", 2)
            If (SelectedListType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Suggested", 1)
            If (SelectedListType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("All", 3)
            If (SelectedListType = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Cases follow value order rather than display order. 2 returns "Most Recent", even though
        ''' that is the second item shown.
        ''' </summary>
        Public Shared Function ListTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Most Popular")
                Case 1
                    Return ("Suggested")
                Case 2
                    Return ("Most Recent")
                Case 3
                    Return ("All")
            End Select
        End Function

        ''' <summary>
        ''' Values in display order are -2, 0, 1, -1, 2. Negatives are ordinary options here, not
        ''' prompts. The default 0 selects "Last Modified", the second item, and an unmatched value
        ''' such as 3 selects nothing.
        ''' </summary>
        Public Shared Function RecordTypeDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedListType As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Requests", -2)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedListType = -2) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Last Modified", 0)
            If (SelectedListType = 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Submissions", 1)
            If (SelectedListType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)


            ' The -1 entry is listed after the positive ones, so its place in the list and its
            ' value are unrelated.
            iNew = New ListItem("System Defined", -1)
            If (SelectedListType = -1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Custom Defined", 2)
            If (SelectedListType = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)

            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: -2 gives "Requests" and -1 gives "System Defined". 3 gives Nothing.
        ''' </summary>
        Public Shared Function RecordTypePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case -2
                    Return ("Requests")
                Case 0
                    Return ("Last Modified")
                Case 1
                    Return ("Submissions")
                Case 2
                    Return ("Custom Defined")
                Case -1
                    Return ("System Defined")
            End Select
        End Function

        ''' <summary>
        ''' Three scopes, valued 0 to 2, matched exactly. The default 0 selects "No Selection".
        ''' </summary>
        Public Shared Function AlphaDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedAlpha As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("No Selection", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedAlpha = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Local Selection", 1)
            If (SelectedAlpha = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Global Selection", 2)
            If (SelectedAlpha = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 2 gives "Global Selection". Values outside 0..2 give Nothing.
        ''' </summary>
        Public Shared Function AlphaPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("No Selection")
                Case 1
                    Return ("Local Selection")
                Case 2
                    Return ("Global Selection")
            End Select
        End Function
        ''' <summary>
        ''' -1 is "Off", and 0 to 3 are legend positions Top, Left, Right and Bottom. The default 0
        ''' selects "Top", and an unmatched value selects nothing.
        ''' </summary>
        Public Shared Function LegendLocationDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedPeriod As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Off", -1)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedPeriod = -1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Top", 0)
            If (SelectedPeriod = 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Left", 1)
            If (SelectedPeriod = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Right", 2)
            If (SelectedPeriod = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Bottom", 3)
            If (SelectedPeriod = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: -1 gives "Off" and 3 gives "Bottom". 4 gives Nothing.
        ''' </summary>
        Public Shared Function LegendLocationPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case -1
                    Return ("Off")
                Case 0
                    Return ("Top")
                Case 1
                    Return ("Left")
                Case 2
                    Return ("Right")
                Case 3
                    Return ("Bottom")
            End Select
        End Function
        ''' <summary>
        ''' Three output formats, valued 0 to 2, with exact matching. The default 0 selects "Image".
        ''' </summary>
        Public Shared Function ChartOutputDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedPeriod As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Image", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedPeriod = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("SVG", 1)
            If (SelectedPeriod = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Flash", 2)
            If (SelectedPeriod = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "SVG". Values outside 0..2 give Nothing.
        ''' </summary>
        Public Shared Function ChartOutputPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Image")
                Case 1
                    Return ("SVG")
                Case 2
                    Return ("Flash")
            End Select
        End Function
        ''' <summary>
        ''' "Hour" (-1) is added only when IncludeHour is True, and then it comes first. Without it,
        ''' a SelectedPeriod of -1 finds no item and nothing is selected. Day to Year are valued 0
        ''' to 3.
        ''' </summary>
        Public Shared Function PeriodDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedPeriod As Integer = 0, Optional ByVal IncludeHour As Boolean = False) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As ListItem
            Dim iNew As ListItem
            Dim iSel As ListItem
            ' Building the optional item first keeps it at the top, so turning IncludeHour on or
            ' off never reorders the other four.
            If IncludeHour Then
                iCur = New ListItem("Hour", -1)
                If (SelectedPeriod = -1) Then iSel = iCur
                aDrop.Items.Add(iCur)
            End If
            iNew = New ListItem("Day", 0)
            If (SelectedPeriod = 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Week", 1)
            If (SelectedPeriod = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Month", 2)
            If (SelectedPeriod = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Year", 3)
            If (SelectedPeriod = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Returns "Hour" for -1 whether or not the list that produced the value included it.
        ''' Values outside -1..3 return Nothing.
        ''' </summary>
        Public Shared Function PeriodPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Day")
                Case 1
                    Return ("Week")
                Case -1
                    Return ("Hour")
                Case 2
                    Return ("Month")
                Case 3
                    Return ("Year")
            End Select
        End Function
        ''' <summary>
        ''' The default SelectedType is -1, so a call with no value selects "All States". 0 and 1
        ''' select "Not Approved" and "Approved", and anything else selects nothing.
        ''' </summary>
        Public Shared Function ApproveDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedType As Integer = -1) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("All States", -1)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SelectedType = -1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Not Approved", 0)
            If (SelectedType = 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Approved", 1)
            If (SelectedType = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: -1 gives "All States" and 1 gives "Approved". 2 gives Nothing.
        ''' </summary>
        Public Shared Function ApprovePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Approved")
                Case 1
                    Return ("Approved")
                Case -1
                    Return ("All States")
            End Select
        End Function

        ''' <summary>
        ''' Both the prompt and "Default" carry value -1. The prompt is selected only for
        ''' SelectedAlign -2 (the default), and "Default" only for -1. Once rendered, both post back
        ''' "-1". The display order puts Center (2) before Right (1).
        ''' </summary>
        Public Shared Function TableAlignDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedAlign As Integer = -2, Optional ByVal SelectText As String = "Select alignment") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As ListItem
            Dim iSel As ListItem
            ' With an empty SelectText no prompt is added, and the default SelectedAlign of -2
            ' then matches nothing.
            If SelectText.Length Then
                iCur = New ListItem(SelectText, -1)
                If (SelectedAlign = -2) Then iSel = iCur
                aDrop.Items.Add(iCur)
            End If
            iCur = New ListItem("Default", -1)
            If (SelectedAlign = -1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Left", 0)
            If (SelectedAlign = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Center", 2)
            If (SelectedAlign = 2) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Right", 1)
            If (SelectedAlign = 1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Has no case for -2, so the prompt state prints as Nothing; -1 prints "Default". Trace: 2
        ''' gives "Center".
        ''' </summary>
        Public Shared Function TableAlignPrint(ByVal IsSelected As Integer, Optional ByVal SelectText As String = "Select alignment") As String
            Select Case (IsSelected)
                Case 0
                    Return ("Left")
                Case 1
                    Return ("Right")
                Case -1
                    Return ("Default")
                Case 2
                    Return ("Center")

            End Select
        End Function

        ''' <summary>
        ''' Same prompt scheme as TableAlignDropdown: the prompt and "Unknown" both carry value -1,
        ''' with the prompt chosen for -2 and Unknown for -1. The nine alignments after them are
        ''' valued 0 to 8 in display order.
        ''' </summary>
        Public Shared Function AppletAlignDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedAlign As Integer = -2, Optional ByVal SelectText As String = "Select alignment") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As ListItem
            Dim iSel As ListItem
            If SelectText.Length Then
                iCur = New ListItem(SelectText, -1)
                If (SelectedAlign = -2) Then iSel = iCur
                aDrop.Items.Add(iCur)
            End If
            iCur = New ListItem("Unknown", -1)
            If (SelectedAlign = -1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Left", 0)
            If (SelectedAlign = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Right", 1)
            If (SelectedAlign = 1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Top", 2)
            If (SelectedAlign = 2) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("AbsMiddle", 3)
            If (SelectedAlign = 3) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("AbsBottom", 4)
            If (SelectedAlign = 4) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("TextTop", 5)
            If (SelectedAlign = 5) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Middle", 6)
            If (SelectedAlign = 6) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Baseline", 7)
            If (SelectedAlign = 7) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Bottom", 8)
            If (SelectedAlign = 8) Then iSel = iCur
            aDrop.Items.Add(iCur)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 3 gives "AbsMiddle" and 8 gives "Bottom". -2 and 9 give Nothing.
        ''' </summary>
        Public Shared Function AppletAlignPrint(ByVal IsSelected As Integer, Optional ByVal SelectText As String = "Select alignment") As String
            Select Case (IsSelected)
                Case 0
                    Return ("Left")
                Case 1
                    Return ("Right")
                Case -1
                    Return ("Unknown")
                Case 2
                    Return ("Top")
                Case 3
                    Return ("AbsMiddle")
                Case 4
                    Return ("AbsBottom")
                Case 5
                    Return ("TextTop")
                Case 6
                    Return ("Middle")
                Case 7
                    Return ("Baseline")
                Case 8
                    Return ("Bottom")
            End Select
        End Function

        ''' <summary>
        ''' Same prompt scheme as TableAlignDropdown, with "Default" (-1), "Left" (0) and "Right"
        ''' (1). The prompt text defaults to "Select float", and the prompt is chosen only for -2.
        ''' </summary>
        Public Shared Function TableFloatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedAlign As Integer = -2, Optional ByVal SelectText As String = "Select float") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As ListItem
            Dim iSel As ListItem
            If SelectText.Length Then
                iCur = New ListItem(SelectText, -1)
                If (SelectedAlign = -2) Then iSel = iCur
                aDrop.Items.Add(iCur)
            End If
            iCur = New ListItem("Default", -1)
            If (SelectedAlign = -1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Left", 0)
            If (SelectedAlign = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iCur = New ListItem("Right", 1)
            If (SelectedAlign = 1) Then iSel = iCur
            aDrop.Items.Add(iCur)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Right". -2 gives Nothing.
        ''' </summary>
        Public Shared Function TableFloatPrint(ByVal IsSelected As Integer, Optional ByVal SelectText As String = "Select float") As String
            Select Case (IsSelected)
                Case 0
                    Return ("Left")
                Case 1
                    Return ("Right")
                Case -1
                    Return ("Default")
            End Select
        End Function

        ''' <summary>
        ''' Six count display modes, valued 0 to 5 and matched exactly. Labels such as
        ''' "Text|Tooltip" contain a literal pipe character as part of the displayed text.
        ''' </summary>
        Public Shared Function CountOptionsDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SetCount As Integer = 0, Optional ByVal SelectText As String = "Select a method") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("No Count", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SetCount = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Tooltip Only", 1)
            If (SetCount = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Text Only", 2)
            If (SetCount = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Text|Tooltip", 3)
            If (SetCount = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Text Only - Bold", 4)
            If (SetCount = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Text|Tooltip - Bold", 5)
            If (SetCount = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 5 gives "Text|Tooltip - Bold". Values outside 0..5 give Nothing.
        ''' </summary>
        Public Shared Function CountOptionsPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("No Count")
                Case 1
                    Return ("Tooltip Only")
                Case 2
                    Return ("Text Only")
                Case 3
                    Return ("Text|Tooltip")
                Case 4
                    Return ("Text Only - Bold")
                Case 5
                    Return ("Text|Tooltip - Bold")
            End Select
        End Function

        ''' <summary>
        ''' Four navigation placements, valued 0 to 3, matched exactly. The default 0 selects "Top -
        ''' Horizontal".
        ''' </summary>
        Public Shared Function NavDirectionDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SetDirection As Integer = 0, Optional ByVal SelectText As String = "Select a method") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Top - Horizontal", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (SetDirection = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Bottom - Horizontal", 1)
            If (SetDirection = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Left - Verticle", 2)
            If (SetDirection = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Right - Verticle", 3)
            If (SetDirection = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 2 gives "Left - Verticle". Labels must match NavDirectionDropdown character for
        ''' character.
        ''' </summary>
        Public Shared Function NavDirectionPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Top - Horizontal")
                Case 1
                    Return ("Bottom - Horizontal")
                Case 2
                    Return ("Left - Verticle")
                Case 3
                    Return ("Right - Verticle")
            End Select
        End Function

        ''' <summary>
        ''' Values in display order are 0, 1, -1, 2, 3, 4. The default IsSelected of -1 selects
        ''' "Auto-Select", the third item. Matching is exact, so 5 selects nothing.
        ''' </summary>
        Public Shared Function SelectedDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal IsSelected As Integer = -1, Optional ByVal SelectText As String = "Select a method") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Not Selected", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (IsSelected = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Selected", 1)
            If (IsSelected = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Auto-Select", -1)
            If (IsSelected = -1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("No Link", 2)
            If (IsSelected = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Visible if Auto-Select", 3)
            If (IsSelected = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Re-Direct Select (Match Text)", 4)
            If (IsSelected = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: -1 gives "Auto-Select" and 4 gives "Re-Direct Select (Match Text)". Values
        ''' outside -1..4 give Nothing.
        ''' </summary>
        Public Shared Function SelectedPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Selected")
                Case 1
                    Return ("Selected")
                Case -1
                    Return ("Auto-Select")
                Case 2
                    Return ("No Link")
                Case 3
                    Return ("Visible if Auto-Select")
                Case 4
                    Return ("Re-Direct Select (Match Text)")
            End Select
        End Function

        ''' <summary>
        ''' 0 is "Not Applicable", and 1 to 5 are ratings whose labels start with their own number.
        ''' Any value &gt;= 5 selects the top rating, while negatives select nothing.
        ''' </summary>
        Public Shared Function SuggestedDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal IsSuggested As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Not Applicable", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem
            If (IsSuggested = 0) Then iSel = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("1 - Not Suggested", 1)
            If (IsSuggested = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("2 - Somewhat Suggested", 2)
            If (IsSuggested = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("3 - Average", 3)
            If (IsSuggested = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("4 - Recommended", 4)
            If (IsSuggested = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("5 - Highly Recommended", 5)
            If (IsSuggested >= 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' 5 prints the top label, but 6 prints Nothing, though SuggestedDropdown shows 6 as "5 -
        ''' Highly Recommended".
        ''' </summary>
        Public Shared Function SuggestedPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Applicable")
                Case 1
                    Return ("1 - Not Suggested")
                Case 2
                    Return ("2 - Somewhat Suggested")
                Case 3
                    Return ("3 - Average")
                Case 4
                    Return ("4 - Recommended")
                Case 5
                    Return ("5 - Highly Recommended")
            End Select
        End Function

        ''' <summary>
        ''' Three release modes, valued 0 to 2. iSel is primed with "Not Released", so any other
        ''' value shows that item.
        ''' </summary>
        Public Shared Function TabReleaseDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Not Released", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Display Image", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Display Text", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Display Image". 3 gives Nothing.
        ''' </summary>
        Public Shared Function TabReleasePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Released")
                Case 1
                    Return ("Display Image")
                Case 2
                    Return ("Display Text")
            End Select
        End Function

        ''' <summary>
        ''' Three expand states, valued 0 to 2. Value 0 reuses the label "Not Released" from
        ''' TabReleaseDropdown, and unmatched values fall back to it.
        ''' </summary>
        Public Shared Function TabExpandDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Not Released", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Collapsed", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Expanded", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 2 gives "Expanded". 3 gives Nothing.
        ''' </summary>
        Public Shared Function TabExpandPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Released")
                Case 1
                    Return ("Collapsed")
                Case 2
                    Return ("Expanded")
            End Select
        End Function

        ''' <summary>
        ''' 0 is Sunday through 6 Saturday, the same numbering as .NET's DayOfWeek enumeration. An
        ''' integer taken from a date's DayOfWeek therefore prints directly, and 7 gives Nothing.
        ''' </summary>
        Public Shared Function DayOfWeekPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Sunday")
                Case 1
                    Return ("Monday")
                Case 2
                    Return ("Tuesday")
                Case 3
                    Return ("Wednesday")
                Case 4
                    Return ("Thursday")
                Case 5
                    Return ("Friday")
                Case 6
                    Return ("Saturday")
            End Select
        End Function
        ''' <summary>
        ''' Weekdays valued 0 (Sunday) to 6 (Saturday), in the numbering DayOfWeekPrint uses. iSel
        ''' is primed with Sunday, so unmatched values show Sunday.
        ''' </summary>
        Public Shared Function DayOfWeekDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedFocus As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Sunday", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Monday", 1)
            If (SelectedFocus = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Tuesday", 2)
            If (SelectedFocus = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Wednesday", 3)
            If (SelectedFocus = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Thursday", 4)
            If (SelectedFocus = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Friday", 5)
            If (SelectedFocus = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Saturday", 6)
            If (SelectedFocus = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function

        ''' <summary>
        ''' Four gridline modes, valued 0 to 3. iSel is primed with "None", so unmatched values show
        ''' None.
        ''' </summary>
        Public Shared Function GridlinesDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("None", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Vertical", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Horizontal", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Both", 3)
            If (SelectedRelease = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 3 gives "Both". 4 gives Nothing.
        ''' </summary>
        Public Shared Function GridlinesPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("None")
                Case 1
                    Return ("Vertical")
                Case 2
                    Return ("Horizontal")
                Case 3
                    Return ("Both")
            End Select
        End Function

        ''' <summary>
        ''' Three formats, valued 0 to 2. iSel is primed with "Custom Text", so unmatched values
        ''' show that item.
        ''' </summary>
        Public Shared Function NextPrevFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Custom Text", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Short Month", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Full Month", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 2 gives "Full Month". Values outside 0..2 give Nothing.
        ''' </summary>
        Public Shared Function NextPrevFormatPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Custom Text")
                Case 1
                    Return ("Short Month")
                Case 2
                    Return ("Full Month")
            End Select
        End Function

        ''' <summary>
        ''' "All Users" (-1) is primed as the selection, and only an exact 0 chooses "Current User".
        ''' The default argument 0 therefore selects Current User, while every other value, 1
        ''' included, shows All Users.
        ''' </summary>
        Public Shared Function UserFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("All Users", -1)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Current User", 0)
            If (SelectedRelease = 0) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: -1 gives "All Users" and 0 gives "Current User". 1 gives Nothing.
        ''' </summary>
        Public Shared Function UserFormatPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case -1
                    Return ("All Users")
                Case 0
                    Return ("Current User")
            End Select
        End Function

        ''' <summary>
        ''' Four day-name formats, valued 0 to 3. iSel is primed with "Full", so unmatched values
        ''' show Full.
        ''' </summary>
        Public Shared Function DayNameFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Full", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Short", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("First Letter", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("First 2 Letters", 3)
            If (SelectedRelease = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 3 gives "First 2 Letters". 4 gives Nothing.
        ''' </summary>
        Public Shared Function DayNameFormatPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Full")
                Case 1
                    Return ("Short")
                Case 2
                    Return ("First Letter")
                Case 3
                    Return ("First 2 Letters")
            End Select
        End Function
        ''' <summary>
        ''' Two title formats, "Month" (0) and "Month / Year" (1). Every value other than 1 shows
        ''' Month.
        ''' </summary>
        Public Shared Function TitleFormatDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Month", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Month / Year", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Month / Year". 2 gives Nothing.
        ''' </summary>
        Public Shared Function TitleFormatPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Month")
                Case 1
                    Return ("Month / Year")
            End Select
        End Function

        ''' <summary>
        ''' Three visibility modes, valued 0 to 2. Value 2 is labelled "None", and unmatched values
        ''' show "All Days".
        ''' </summary>
        Public Shared Function DaysVisibleDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("All Days", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Weekdays", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("None", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Trace: 1 gives "Weekdays". 3 gives Nothing.
        ''' </summary>
        Public Shared Function DaysVisiblePrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("All Days")
                Case 1
                    Return ("Weekdays")
                Case 2
                    Return ("None")
            End Select
        End Function

        ''' <summary>
        ''' Twenty calendar presets, valued 0 to 19 in display order. iSel is primed with "Not Set",
        ''' so an unmatched value such as 20 shows Not Set.
        ''' </summary>
        Public Shared Function CalendarPresetDropdown(Optional ByRef aDrop As DropDownList = Nothing, Optional ByVal SelectedRelease As Integer = 0) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            Dim iX As Integer
            Dim iCur As New ListItem("Not Set", 0)
            Dim iNew As ListItem
            Dim iSel As ListItem = iCur
            aDrop.Items.Add(iCur)
            iNew = New ListItem("Default", 1)
            If (SelectedRelease = 1) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Simple", 2)
            If (SelectedRelease = 2) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Professional 1", 3)
            If (SelectedRelease = 3) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Professional 2", 4)
            If (SelectedRelease = 4) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Classic", 5)
            If (SelectedRelease = 5) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Colorful 1", 6)
            If (SelectedRelease = 6) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Colorful 2", 7)
            If (SelectedRelease = 7) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Blue 1", 8)
            If (SelectedRelease = 8) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Blue 2", 9)
            If (SelectedRelease = 9) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Blue 3", 10)
            If (SelectedRelease = 10) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Rose", 11)
            If (SelectedRelease = 11) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Silver", 12)
            If (SelectedRelease = 12) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Metal", 13)
            If (SelectedRelease = 13) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Light Gray 1", 14)
            If (SelectedRelease = 14) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Light Gray 2", 15)
            If (SelectedRelease = 15) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Light Gray 3", 16)
            If (SelectedRelease = 16) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Light Gray with Borders", 17)
            If (SelectedRelease = 17) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Blue with Borders", 18)
            If (SelectedRelease = 18) Then iSel = iNew
            aDrop.Items.Add(iNew)
            iNew = New ListItem("Black", 19)
            If (SelectedRelease = 19) Then iSel = iNew
            aDrop.Items.Add(iNew)
            If Not iSel Is Nothing Then iSel.Selected = True
            Return aDrop
        End Function
        ''' <summary>
        ''' Each case must stay aligned with CalendarPresetDropdown. Trace: 13 gives "Metal" and 17
        ''' gives "Light Gray with Borders"; 20 gives Nothing.
        ''' </summary>
        Public Shared Function CalendarPresetPrint(ByVal IsSelected As Integer) As String
            Select Case (IsSelected)
                Case 0
                    Return ("Not Set")
                Case 1
                    Return ("Default")
                Case 2
                    Return ("Simple")
                Case 3
                    Return ("Professional 1")
                Case 4
                    Return ("Professional 2")
                Case 5
                    Return ("Classic")
                Case 6
                    Return ("Colorful 1")
                Case 7
                    Return ("Colorful 2")
                Case 8
                    Return ("Blue 1")
                Case 9
                    Return ("Blue 2")
                Case 10
                    Return ("Blue 3")
                Case 11
                    Return ("Rose")
                Case 12
                    Return ("Silver")
                Case 13
                    Return ("Metal")
                Case 14
                    Return ("Light Gray 1")
                Case 15
                    Return ("Light Gray 2")
                Case 16
                    Return ("Light Gray 3")
                Case 17
                    Return ("Light Gray with Borders")
                Case 18
                    Return ("Blue with Borders")
                Case 19
                    Return ("Black")
            End Select
        End Function


        ''' <summary>
        ''' Queries title bars for portalID through TitleBarDB on mConnection and lists one item per
        ''' row, with text from Title and value from IDTitleBar. When rows exist, an AllText item
        ''' valued -1 goes first if AllText is non-empty, and it is selected for the default
        ''' SelectedTitle of -1. When no rows come back, the list holds only NoText, valued -1, and
        ''' nothing is marked selected.
        ''' </summary>
        Function TitleDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedTitle As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No TitleBars", Optional ByVal AllText As String = "All TitleBars") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TitleBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetTitleBarDS(-1, portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            ' The items are cleared after the query has run. If the query throws, the control
            ' therefore keeps its previous items.
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedTitle = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Each row is guarded separately. If reading or converting its Title or
                    ' IDTitleBar throws (a DBNull title, for instance, cannot become a string),
                    ' that row is skipped and the loop continues. Err.Clear only resets the legacy
                    ' Err object.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDTitleBar"))
                        ' The integer is compared with the row's Object value at run time. If two
                        ' rows carry the same ID, the later one becomes the selection because iSel
                        ' is overwritten.
                        If (SelectedTitle = ds.Tables(0).Rows(X).Item("IDTitleBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                ' When SelectedTitle matches neither the AllText item nor any row, iSel is Nothing
                ' and the list is returned with no explicit selection.
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                ' The empty-result item reuses value -1, the same value as the AllText item, so a
                ' posted -1 cannot tell "all" from "none".
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

        ''' <summary>
        ''' Lists tabs for portalID, with text from TabName and value from IDTab. Unlike the other
        ''' database lists, it falls back to selecting the first row when nothing else is selected.
        ''' When the query returns no rows, it adds NoText and disables the control; with an empty
        ''' NoText it adds nothing and leaves Enabled untouched.
        ''' </summary>
        Function TabDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedTab As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Panels", Optional ByVal AllText As String = "All Panels", Optional ByVal PresentType As Boolean = False) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TabsDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetTabDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedTab = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    Try
                        Dim mText As String
                        Dim aType As Object
                        ' With PresentType on, each label gets a suffix derived from the row's
                        ' TypeType column. With it off, the bare TabName is shown.
                        If PresentType Then
                            mText = ""
                            aType = ds.Tables(0).Rows(X).Item("TypeType")
                            ' A single-line If chain on TypeType: 1 gives "(Panel Items)", 2
                            ' "(Group Items)", 3 "(Section Listings)", and any other value "(Page
                            ' Items)". For example, a row named Home with TypeType 2 shows "Home
                            ' (Group Items)". The wording is built here and is not taken from
                            ' TabTypePrint.
                            If aType = 1 Then mText = ds.Tables(0).Rows(X).Item("TabName") & " (Panel Items)" Else If aType = 2 Then mText = ds.Tables(0).Rows(X).Item("TabName") & " (Group Items)" Else If aType = 3 Then mText = ds.Tables(0).Rows(X).Item("TabName") & " (Section Listings)" Else mText = ds.Tables(0).Rows(X).Item("TabName") & " (Page Items)"
                            iCur = New ListItem(mText, ds.Tables(0).Rows(X).Item("IDTab"))
                        Else
                            iCur = New ListItem(ds.Tables(0).Rows(X).Item("TabName"), ds.Tables(0).Rows(X).Item("IDTab"))
                        End If
                        ' "X = 0 And iSel Is Nothing" picks the first data row only when no
                        ' AllText item was selected before the loop, and a later row whose IDTab
                        ' equals SelectedTab still overrides it. Trace: with AllText empty and
                        ' SelectedTab 99 absent, the first tab is selected. With AllText "All
                        ' Panels" and SelectedTab -1, the All item stays selected. And/Or do not
                        ' short-circuit, so the IDTab comparison runs for every row.
                        If ((X = 0 And iSel Is Nothing) Or SelectedTab = ds.Tables(0).Rows(X).Item("IDTab")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                If NoText.Length > 0 Then
                    aDrop.Items.Add(New ListItem(NoText, -1))
                    ' Enabled is only ever set to False here; nothing in this method sets it back
                    ' to True. A control reused across calls stays disabled after an empty result
                    ' unless the caller re-enables it.
                    aDrop.Enabled = False
                End If
            End If
            ds = Nothing
            Return aDrop
        End Function


        ''' <summary>
        ''' Tab lists for portalID from GetTabListDS, with text from Title and value from IDTabList.
        ''' It follows TitleDropdown's pattern: AllText first, then rows, or NoText alone when
        ''' empty.
        ''' </summary>
        Function TabListDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedTabList As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Tab Lists", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TabsDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetTabListDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedTabList = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A row that fails to read or convert is skipped, without stopping the
                    ' remaining rows.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDTabList"))
                        If (SelectedTabList = ds.Tables(0).Rows(X).Item("IDTabList")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

        ''' <summary>
        ''' Popup bars for portalID from PopupBarDB, with text from Title and value from IDPopupBar.
        ''' The AllText item, valued -1, is selected for the default SelectedPopupBar of -1.
        ''' </summary>
        Function PopupBarDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedPopupBar As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Popup Bars", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New PopupBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetPopupBarDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedPopupBar = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Each row is guarded separately, so a bad row drops out of the list instead
                    ' of ending the call.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDPopupBar"))
                        If (SelectedPopupBar = ds.Tables(0).Rows(X).Item("IDPopupBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Status bars for portalID from StatusBarDB, with text from Title and value from
        ''' IDStatusBar. NoText alone, valued -1, is shown when the query returns no rows.
        ''' </summary>
        Function StatusBarDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedStatusBar As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Status Bars", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New StatusBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetStatusBarDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedStatusBar = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A bad row is skipped, and iSel keeps whatever the earlier rows set.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDStatusBar"))
                        If (SelectedStatusBar = ds.Tables(0).Rows(X).Item("IDStatusBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Tool bars for portalID from ToolBarDB, with text from Title and value from IDToolBar.
        ''' Same AllText, rows and NoText layout as the other flat lists.
        ''' </summary>
        Function ToolBarDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedToolBar As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No ToolBars", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New ToolBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetToolBarDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedToolBar = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A row that throws while being read or converted is skipped silently.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDToolBar"))
                        If (SelectedToolBar = ds.Tables(0).Rows(X).Item("IDToolBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Filters by ToolBarID rather than by portal, through GetToolItemDS. Item text comes from
        ''' the iName column, not Title, and values come from IDToolItem.
        ''' </summary>
        Function ToolItemDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedToolItem As Integer = -1, Optional ByVal ToolBarID As Integer = -1, Optional ByVal NoText As String = "No ToolItems", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New ToolBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetToolItemDS(ToolBarID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedToolItem = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Per-row guard: an unreadable iName or IDToolItem skips just that row.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("iName"), ds.Tables(0).Rows(X).Item("IDToolItem"))
                        If (SelectedToolItem = ds.Tables(0).Rows(X).Item("IDToolItem")) Then iSel = iCur
                        aDrop.Items.Add(iCur)

                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Menu bars for portalID from MenuBarDB, with text from Title and value from IDMenuBar.
        ''' For the nested menu items themselves, MenuDropdown walks the hierarchy instead.
        ''' </summary>
        Function MenuBarDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedMenuBar As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Menus", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New MenuBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetMenuBarDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedMenuBar = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A failing row is skipped, and the loop carries on with the next.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDMenuBar"))
                        If (SelectedMenuBar = ds.Tables(0).Rows(X).Item("IDMenuBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Lists portals from GetPortalDS(True), with text from PortalName and value from IDPortal.
        ''' There is no AllText item. Instead, IncludeAll decides whether the row whose IDPortal is
        ''' -1 is kept, and a PortalID other than -1 narrows the list to that one portal. NoText
        ''' appears only when the dataset itself is empty, so a PortalID matching no row leaves the
        ''' list empty.
        ''' </summary>
        Function PortalDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedPortal As Integer = -1, Optional ByVal NoText As String = "No Portals", Optional ByVal IncludeAll As Boolean = True, Optional ByVal PortalID As Integer = -1) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New beldaVan.Data.PortalDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetPortalDS(True)
            ' Only ds is used from here on, so the data object is dropped as soon as the query
            ' returns.
            aData = Nothing
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    Try
                        If IncludeAll Then
                            ' A PortalID of -1 keeps every row; any other value keeps only the row
                            ' with that ID. Trace: PortalID 3 over rows -1, 1 and 3 gives a single
                            ' item, portal 3.
                            If (PortalID = -1 Or PortalID = ds.Tables(0).Rows(X).Item("IDPortal")) Then
                                iCur = New ListItem(ds.Tables(0).Rows(X).Item("PortalName"), ds.Tables(0).Rows(X).Item("IDPortal"))
                                If (SelectedPortal = ds.Tables(0).Rows(X).Item("IDPortal")) Then iSel = iCur
                                aDrop.Items.Add(iCur)
                            End If
                        Else
                            ' In this branch IncludeAll is already False, so the test reduces to
                            ' skipping the row whose IDPortal is -1. Not binds more loosely than
                            ' =, so this reads as Not (IDPortal = -1).
                            If (Not IncludeAll And Not ds.Tables(0).Rows(X).Item("IDPortal") = -1) Then
                                If (PortalID = -1 Or PortalID = ds.Tables(0).Rows(X).Item("IDPortal")) Then
                                    iCur = New ListItem(ds.Tables(0).Rows(X).Item("PortalName"), ds.Tables(0).Rows(X).Item("IDPortal"))
                                    If (SelectedPortal = ds.Tables(0).Rows(X).Item("IDPortal")) Then iSel = iCur
                                    aDrop.Items.Add(iCur)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                ' When SelectedPortal matches no kept row, nothing is marked selected, because
                ' this list has no primed default.
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

        ''' <summary>
        ''' Rows of one custom table. CustomTablesID picks the table, and ShowAll is passed straight
        ''' through to GetCustomRowsDS. Item text comes from Title and values from IDCustomRows,
        ''' with the usual AllText, rows and NoText layout.
        ''' </summary>
        Function RowDropdown(ByRef aDrop As DropDownList, ByVal CustomTablesID As Integer, Optional ByVal SelectedRow As Integer = -1, Optional ByVal NoText As String = "No Rows", Optional ByVal AllText As String = "All Rows", Optional ByVal ShowAll As Boolean = True) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New CustomTablesDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetCustomRowsDS(CustomTablesID, ShowAll)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedRow = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Each row is guarded separately, so an unreadable Title or IDCustomRows skips
                    ' only that row.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDCustomRows"))
                        If (SelectedRow = ds.Tables(0).Rows(X).Item("IDCustomRows")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

        ''' <summary>
        ''' Flat list of tree bars for portalID from GetTreeBarDS, with text from Title and value
        ''' from IDTreeBar. Nodes are not expanded here; TreeDropdown does that.
        ''' </summary>
        Function TreesDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedNode As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Trees", Optional ByVal AllText As String = "All Trees") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TreeBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetTreeBarDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedNode = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A row that fails to convert is dropped, and the remaining rows are still
                    ' listed.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDTreeBar"))
                        If (SelectedNode = ds.Tables(0).Rows(X).Item("IDTreeBar")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

        ''' <summary>
        ''' SelectedNode is the first, required parameter here, placed before aDrop, unlike the
        ''' other list functions. It lists the tops returned by ReadTreeTops with their StartItemID
        ''' values and does not descend into children.
        ''' </summary>
        Function TreeStartDropdown(ByVal SelectedNode As Integer, ByRef aDrop As DropDownList, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Trees", Optional ByVal AllText As String = "All Items") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TreeBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.ReadTreeTops(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedNode = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Per-row guard as in the flat lists: a failing row is skipped.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("StartItemID"))
                        If (SelectedNode = ds.Tables(0).Rows(X).Item("StartItemID")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' ListBox overload of the tree walk. If aDrop is Nothing, it returns a new empty ListBox
        ''' without querying, whereas the DropDownList overload creates a list and fills it.
        ''' Otherwise ReadTree supplies start nodes in its first table and tree items linked by
        ''' ParentItemID in its second, and each start node is followed by its indented descendants.
        ''' </summary>
        Function TreeDropdown(ByRef aDrop As ListBox, Optional ByVal SelectedNode As Integer = -1, Optional ByVal ItemID As Integer = -1, Optional ByVal IsStart As Boolean = True, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Trees", Optional ByVal AllText As String = "All Items", Optional ByVal ExcludeID As Integer = -1, Optional ByVal IsMaster As Boolean = False) As ListBox
            If Not aDrop Is Nothing Then
                Dim aData As New TreeBarDB(mConnection)
                Dim X As Integer
                Dim ds As DataSet = aData.ReadTree(ItemID, portalID, IsStart, IsMaster)
                Dim iCur As ListItem
                Dim iSel As ListItem
                ' aDrop was already checked above, so this test always passes here. The clear
                ' still runs after ReadTree, so a failing query leaves the old items in place.
                If Not aDrop Is Nothing Then aDrop.Items.Clear()
                If ds.Tables(0).Rows.Count > 0 Then
                    If AllText.Length Then
                        iCur = New ListItem(AllText, -1)
                        If (SelectedNode = -1) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    End If
                    ' A fresh visited set for this call. Without it, node IDs expanded by an
                    ' earlier call on the same instance would be treated as done and their
                    ' children skipped.
                    parentHash = New KeyedList
                    For X = 0 To ds.Tables(0).Rows.Count - 1
                        ' An excluded start node is left out together with its whole subtree,
                        ' because ReadSubTree is only called for included nodes. Unlike the flat
                        ' lists, rows here are not wrapped in Try, so a row that fails to convert
                        ' ends the whole call with an exception.
                        If Not ExcludeID = ds.Tables(0).Rows(X).Item("StartItemID") Then
                            iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("StartItemID"))
                            If (SelectedNode = ds.Tables(0).Rows(X).Item("StartItemID")) Then iSel = iCur
                            aDrop.Items.Add(iCur)
                            ' iSel is passed ByRef. If SelectedNode matches a descendant,
                            ' ReadSubTree replaces the caller's selection with that item, and any
                            ' later match in the walk overrides an earlier one.
                            ReadSubTree(iSel, "--", SelectedNode, ds.Tables(0).Rows(X).Item("StartItemID"), ds.Tables(1), aDrop, ExcludeID)
                        End If
                    Next
                    If Not iSel Is Nothing Then iSel.Selected = True
                Else
                    aDrop.Items.Add(New ListItem(NoText, -1))
                End If
                ds = Nothing
                Return aDrop
            Else
                ' A new, unfilled ListBox is returned, and the caller's Nothing variable is left
                ' as Nothing.
                Return New ListBox
            End If
        End Function
        ''' <summary>
        ''' Same walk as the ListBox overload, but for a DropDownList, which it creates when aDrop
        ''' is Nothing. Output is depth-first: a start node, then each child followed at once by its
        ''' own children. Trace: start "Main" (StartItemID 5) with child 7 "News", whose child 9 is
        ''' "Local", gives "Main", "--News", "----Local".
        ''' </summary>
        Function TreeDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedNode As Integer = -1, Optional ByVal ItemID As Integer = -1, Optional ByVal IsStart As Boolean = True, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Trees", Optional ByVal AllText As String = "All Items", Optional ByVal ExcludeID As Integer = -1, Optional ByVal IsMaster As Boolean = False) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New TreeBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.ReadTree(ItemID, portalID, IsStart, IsMaster)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedNode = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                ' Reset per call so that each TreeDropdown walk starts with no nodes marked as
                ' expanded.
                parentHash = New KeyedList
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' Skipping an excluded start node here also skips every node beneath it, since
                    ' its subtree is never read.
                    If Not ExcludeID = ds.Tables(0).Rows(X).Item("StartItemID") Then
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("StartItemID"))
                        If (SelectedNode = ds.Tables(0).Rows(X).Item("StartItemID")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                        ' The second table is passed whole, and each recursive level filters it
                        ' again by ParentItemID rather than being handed pre-split rows.
                        ReadSubTree(iSel, "--", SelectedNode, ds.Tables(0).Rows(X).Item("StartItemID"), ds.Tables(1), aDrop, ExcludeID)
                    End If
                Next
                ' Marks the final winner: the last item whose value equalled SelectedNode, or the
                ' AllText item when SelectedNode is -1 and no node matched.
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Adds the children of StartNode from aTable to aDrop, recursing into each child with the
        ''' spacer doubled. Indentation is therefore 2, 4, 8 and 16 dashes at depths 1 to 4, rather
        ''' than growing by two per level. parentHash must already exist. A node already in it is
        ''' not expanded again, which ends the recursion if ParentItemID links form a cycle and
        ''' means a node reached twice lists its children only under the first occurrence.
        ''' </summary>
        Private Sub ReadSubTree(ByRef tItmx As ListItem, ByVal Spacer As String, ByVal SelectedNode As Integer, ByVal StartNode As Integer, ByVal aTable As DataTable, ByRef aDrop As DropDownList, Optional ByVal ExcludeID As Integer = -1)
            ' A new DataView is built per call. Its RowFilter applies only to this view, leaving
            ' aTable and the views of outer recursion levels unchanged.
            Dim aView As New DataView(aTable)
            If Not parentHash.ContainsKey(StartNode) Then
                ' Marking the node before reading its children is what stops a child that points
                ' back to an ancestor from recursing again. The stored 0 is a placeholder; only
                ' the key is checked.
                parentHash.Add(StartNode, 0)
                ' Builds an expression such as "ParentItemID=42" for StartNode 42, with the
                ' integer concatenated as text.
                aView.RowFilter = "ParentItemID=" & StartNode
                If aView.Count > 0 Then
                    For X As Integer = 0 To aView.Count - 1
                        ' Skipping an excluded child also skips every node below it, since the
                        ' recursion is never entered for it.
                        If Not ExcludeID = aView(X)("IDTreeItem") Then
                            Dim iCur As New ListItem(Spacer & aView(X)("NodeName"), aView(X)("IDTreeItem"))
                            ' tItmx is ByRef all the way up, so a match found at any depth reaches
                            ' the top-level caller's iSel.
                            If (SelectedNode = aView(X)("IDTreeItem")) Then tItmx = iCur
                            aDrop.Items.Add(iCur)
                            ' Doubling the spacer is what produces the indentation: "--" becomes
                            ' "----" for the grandchildren, then "--------" for the level below.
                            ReadSubTree(tItmx, Spacer & Spacer, SelectedNode, aView(X)("IDTreeItem"), aTable, aDrop, ExcludeID)
                        End If
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same recursion as the DropDownList version, but it adds to a ListBox. The two must be
        ''' changed together to keep tree output identical across both controls.
        ''' </summary>
        Private Sub ReadSubTree(ByRef tItmx As ListItem, ByVal Spacer As String, ByVal SelectedNode As Integer, ByVal StartNode As Integer, ByVal aTable As DataTable, ByRef aDrop As ListBox, Optional ByVal ExcludeID As Integer = -1)
            Dim aView As New DataView(aTable)
            If Not parentHash.ContainsKey(StartNode) Then
                parentHash.Add(StartNode, 0)
                ' Filters the shared table down to this node's direct children, for example
                ' "ParentItemID=7".
                aView.RowFilter = "ParentItemID=" & StartNode
                If aView.Count > 0 Then
                    For X As Integer = 0 To aView.Count - 1
                        If Not ExcludeID = aView(X)("IDTreeItem") Then
                            Dim iCur As New ListItem(Spacer & aView(X)("NodeName"), aView(X)("IDTreeItem"))
                            ' A match here overrides any earlier selection, so the deepest or
                            ' latest match in walk order is the one finally marked.
                            If (SelectedNode = aView(X)("IDTreeItem")) Then tItmx = iCur
                            aDrop.Items.Add(iCur)
                            ReadSubTree(tItmx, Spacer & Spacer, SelectedNode, aView(X)("IDTreeItem"), aTable, aDrop, ExcludeID)
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Menu counterpart of TreeDropdown. ReadMenu(ItemID, portalID) supplies start nodes in the
        ''' first table and menu items in the second, which ReadSubMenu walks using IDMenuItem and
        ''' iName. Start rows use StartItemID and Title, and the excluded node drops out with its
        ''' subtree.
        ''' </summary>
        Function MenuDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedNode As Integer = -1, Optional ByVal ItemID As Integer = -1, Optional ByVal IsStart As Boolean = True, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Menus", Optional ByVal AllText As String = "All Items", Optional ByVal ExcludeID As Integer = -1) As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New MenuBarDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.ReadMenu(ItemID, portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedNode = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                ' Reset per call, as in TreeDropdown; the same parentHash field serves both the
                ' tree and the menu walks.
                parentHash = New KeyedList
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    If Not ExcludeID = ds.Tables(0).Rows(X).Item("StartItemID") Then
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("StartItemID"))
                        If (SelectedNode = ds.Tables(0).Rows(X).Item("StartItemID")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                        ' iSel travels ByRef, so a submenu item that matches SelectedNode becomes
                        ' the selection marked at the end.
                        ReadSubMenu(iSel, "--", SelectedNode, ds.Tables(0).Rows(X).Item("StartItemID"), ds.Tables(1), aDrop, ExcludeID)
                    End If
                Next
                ' With no match and no AllText item, iSel is Nothing and the list has no explicit
                ' selection.
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function
        ''' <summary>
        ''' Same recursion as ReadSubTree, keyed on IDMenuItem with labels from iName. Indentation
        ''' doubles per level (2, 4, 8 dashes), and parentHash stops any menu item from being
        ''' expanded twice.
        ''' </summary>
        Private Sub ReadSubMenu(ByRef tItmx As ListItem, ByVal Spacer As String, ByVal SelectedNode As Integer, ByVal StartNode As Integer, ByVal aTable As DataTable, ByRef aDrop As DropDownList, Optional ByVal ExcludeID As Integer = -1)
            Dim aView As New DataView(aTable)
            If Not parentHash.ContainsKey(StartNode) Then
                parentHash.Add(StartNode, 0)
                ' Restricts this level to the direct children of StartNode; for example, StartNode
                ' 12 gives "ParentItemID=12".
                aView.RowFilter = "ParentItemID=" & StartNode
                If aView.Count > 0 Then
                    For X As Integer = 0 To aView.Count - 1
                        ' An excluded menu item is dropped together with everything beneath it.
                        If Not ExcludeID = aView(X)("IDMenuItem") Then
                            Dim iCur As New ListItem(Spacer & aView(X)("iName"), aView(X)("IDMenuItem"))
                            If (SelectedNode = aView(X)("IDMenuItem")) Then tItmx = iCur
                            aDrop.Items.Add(iCur)
                            ' The recursion descends before the loop moves on, so every item is
                            ' followed directly by its own submenu.
                            ReadSubMenu(tItmx, Spacer & Spacer, SelectedNode, aView(X)("IDMenuItem"), aTable, aDrop, ExcludeID)
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Flash items for portalID from FlashDB, with text from Title and value from IDFlash.
        ''' AllText defaults to "Not Applicable" here, so when rows exist the first item reads Not
        ''' Applicable, is valued -1, and is selected for the default SelectedFlash of -1.
        ''' </summary>
        Function FlashDropdown(ByRef aDrop As DropDownList, Optional ByVal SelectedFlash As Integer = -1, Optional ByVal portalID As Integer = -1, Optional ByVal NoText As String = "No Flash", Optional ByVal AllText As String = "Not Applicable") As DropDownList
            If aDrop Is Nothing Then aDrop = New DropDownList
            Dim aData As New FlashDB(mConnection)
            Dim X As Integer
            Dim ds As DataSet = aData.GetFlashDS(portalID)
            Dim iCur As ListItem
            Dim iSel As ListItem
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                If AllText.Length Then
                    iCur = New ListItem(AllText, -1)
                    If (SelectedFlash = -1) Then iSel = iCur
                    aDrop.Items.Add(iCur)
                End If
                For X = 0 To ds.Tables(0).Rows.Count - 1
                    ' A row that fails to read or convert is skipped, and the remaining flash
                    ' items are still listed.
                    Try
                        iCur = New ListItem(ds.Tables(0).Rows(X).Item("Title"), ds.Tables(0).Rows(X).Item("IDFlash"))
                        If (SelectedFlash = ds.Tables(0).Rows(X).Item("IDFlash")) Then iSel = iCur
                        aDrop.Items.Add(iCur)
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Next
                If Not iSel Is Nothing Then iSel.Selected = True
            Else
                aDrop.Items.Add(New ListItem(NoText, -1))
            End If
            ds = Nothing
            Return aDrop
        End Function

    End Class
End Namespace
