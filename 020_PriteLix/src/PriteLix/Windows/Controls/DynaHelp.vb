' Hosts a help browser with Content, Index and Search tabs, backed by three hashtables. LoadHelp
' normalises the help directory and resets state through ClearHelp. It then hands the control's
' trees, combos and tables to a LoadHelpStateMachine and starts it; that machine's Finished event
' re-enables the tabs and restores the cursor. A search matches the typed words against the keys
' in theResults, collects comma-separated numbers, and uses them as indexes into the Collections
' in theList to build "title|url" nodes. Activating or checking a node passes its tag through
' SendURL, then either launches the result with Process.Start or raises URLSelected, depending on
' WindowLaunch.
Imports System.ComponentModel

Namespace PriteLix.Windows.Controls
Public Class DynaHelp

    Private _license As License = Nothing
    ''' <summary>
    ''' Each value is a Hashtable whose string keys are searched for each lowercased search word,
    ''' and whose values are comma-separated number lists read by ExecuteSearch.
    ''' </summary>
    Dim theResults As Hashtable
    ''' <summary>
    ''' Each value is a Collection of "title|url" strings, indexed by the numbers collected from
    ''' theResults.
    ''' </summary>
    Dim theList As Hashtable
    ''' <summary>
    ''' Only created by ClearHelp and passed to the state machine; nothing in this class reads it.
    ''' </summary>
    Dim theFiles As Hashtable
    Private _ShowMenuText As Boolean = True

    Private _ShowBorder As Boolean = False
    Property ShowBorder() As Boolean
        Get
            Return _ShowBorder
        End Get
        Set(ByVal Value As Boolean)
            _ShowBorder = Value
        End Set
    End Property

    ''' <summary>
    ''' Copied into the state machine only when LoadHelp runs, so a change made after loading does
    ''' not reach a load already started.
    ''' </summary>
    Private _ContentRoot As String = ""
    Property ContentRoot() As String
        Get
            Return _ContentRoot
        End Get
        Set(ByVal Value As String)
            _ContentRoot = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadHelp rewrites this with backslashes and a trailing backslash, and SendURL prefixes local
    ''' tags with it.
    ''' </summary>
    Private _HelpDirectory As String = ""
    Property HelpDirectory() As String
        Get
            Return _HelpDirectory
        End Get
        Set(ByVal Value As String)
            _HelpDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Every open path (activation, double-click and the display buttons) uses this to choose
    ''' between Process.Start and raising URLSelected.
    ''' </summary>
    Private _WindowLaunch As Boolean
    Property WindowLaunch() As Boolean
        Get
            Return _WindowLaunch
        End Get
        Set(ByVal Value As Boolean)
            _WindowLaunch = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents so _LoadHelpSM_Finished handles its Finished event; LoadHelp replaces
    ''' the instance on each call.
    ''' </summary>
    Private WithEvents _LoadHelpSM As PriteLix.Windows.Controls.StatesMachines.LoadHelpStateMachine


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' A url has been selected
    Public Event URLSelected(ByVal Title As String, ByVal URL As String)

    ''' <summary>
    ''' A non-empty argument replaces the stored directory; otherwise the stored one is used. For
    ''' example, "docs/help" becomes "docs\help\". When both are empty the control is only cleared,
    ''' and the tabs stay enabled.
    ''' </summary>
    Public Function LoadHelp(Optional ByVal theDirectory As String = "") As Boolean
        ' Clearing first creates the fresh hashtable instances that are then handed to the state
        ' machine below.
        ClearHelp()

        If theDirectory.Length <> 0 Then _HelpDirectory = theDirectory
        Try
            If _HelpDirectory.Length = 0 Then Exit Try
            _HelpDirectory = Replace(_HelpDirectory, "/", "\")
            If _HelpDirectory.EndsWith("\") = False Then _HelpDirectory &= "\"

            ' Set the data
            Me.Cursor = Cursors.WaitCursor
            ' Tabs stay disabled until _LoadHelpSM_Finished re-enables them.
            Me.tabMain.Enabled = False

            _LoadHelpSM = New Windows.Controls.StatesMachines.LoadHelpStateMachine()

            ' The machine receives references to this control's own trees, combos and tables, not
            ' copies made here, so whatever it adds appears in this control.
            _LoadHelpSM.cboIndex = cboIndex
            _LoadHelpSM.cboSearch = cboSearch
            _LoadHelpSM.ContentRoot = _ContentRoot
            _LoadHelpSM.HelpDirectory = _HelpDirectory
            _LoadHelpSM.theFiles = theFiles
            _LoadHelpSM.theList = theList
            _LoadHelpSM.theResults = theResults
            _LoadHelpSM.trvContent = trvContent
            _LoadHelpSM.trvIndex = trvIndex


            _LoadHelpSM.Start()

        Catch ex As Exception
            Err().Clear()
        End Try
    End Function

    ''' <summary>
    ''' New Hashtable instances are assigned rather than the old ones being emptied, so any object
    ''' still holding the old tables keeps them. The function returns True only when every step
    ''' succeeds.
    ''' </summary>
    Public Function ClearHelp() As Boolean
        Try
            theResults = New Hashtable
            theList = New Hashtable
            theFiles = New Hashtable
            Me.trvContent.Nodes.Clear()
            Me.trvIndex.Nodes.Clear()
            Me.lsvSearch.Nodes.Clear()


            ClearHelp = True
        Catch ex As Exception
            Err().Clear()
        End Try
    End Function

    ''' <summary>
    ''' A tag containing "http:", "ftp:" or "mailto:" anywhere is returned unchanged. A local ".htm"
    ''' tag is appended to the help directory. Any other tag is treated as a folder holding a page
    ''' named after its last segment: directory "C:\h\" with tag "guide/Getting Started" gives
    ''' "C:\h\guide\Getting Started\Getting_Started.htm".
    ''' </summary>
    Private Function SendURL(ByVal theURL As String) As String
        '***** USED *****

        ' Format and return the appropriate URL back
        ' to the calling application
        Try
            If InStr(theURL, "http:") = 0 And InStr(theURL, "ftp:") = 0 And InStr(theURL, "mailto:") = 0 Then
                ' LOCAL
                If theURL.EndsWith(".htm") Then
                    SendURL = Replace(_HelpDirectory & theURL, "/", "\")
                Else
                    Dim theResult As String = ""
                    ' Get the filename
                    If theURL.LastIndexOfAny("/") > 0 Then
                        theResult = theURL.Substring(theURL.LastIndexOfAny("/") + 1, theURL.Length - (theURL.LastIndexOfAny("/") + 1))
                    Else
                        theResult = theURL
                    End If
                    SendURL = Replace(_HelpDirectory & theURL & "\" & theResult.Replace(" ", "_") & ".htm", "/", "\")
                End If
            Else
                ' If an exception occurs the function returns Nothing, since the Catch assigns no
                ' result.
                SendURL = theURL
            End If
        Catch ex As Exception

        End Try

    End Function

    Public Function ExecuteSearch() As Boolean
        Dim theDup As New Hashtable
        Try
            lsvSearch.BeginUpdate()
            Dim theCurrLine As String
            Dim theNode As Infragistics.Win.UltraWinTree.UltraTreeNode
            Dim theKey As String
            Dim theFound As String
            Dim theIndex As Long
            Dim theCount As Long
            Dim theCount2 As Long
            Dim theOrig As String


            ' The search text is kept in the combo's history under "t:" plus the text with spaces
            ' removed, and added only when that value is not already present.
            If Me.cboSearch.Items.IndexOf(Replace("t:" & Me.cboSearch.Text, " ", "")) = -1 Then
                Me.cboSearch.Items.Add(Replace("t:" & Me.cboSearch.Text, " ", ""), Me.cboSearch.Text)
            End If

            ' Splitting on single spaces means two spaces in a row produce an empty word, and an
            ' empty word matches every key because IndexOf("") returns 0.
            Dim SA = Split(Me.cboSearch.Text, " ")
            theFound = ""

            Me.lsvSearch.Nodes.Clear()

            ' Loop thru everything
            For Each theOrig In theResults.Keys
                ' Go thru each item for this key
                Dim theWorkHold As Hashtable = theResults.Item(theOrig)

                For Each theKey In theWorkHold.Keys
                    For theCount = 0 To UBound(SA)
                        ' A key matching two words appends its value twice; the repeats are later
                        ' suppressed by theDup.
                        If theKey.IndexOf(LCase(SA(theCount))) >= 0 Then
                            ' Each appended list is made to end with a comma, so values "3,7" and
                            ' "9," accumulate as "3,7,9,".
                            If CStr(theWorkHold.Item(theKey)).Trim.EndsWith(",") Then
                                theFound = theFound & CStr(theWorkHold.Item(theKey)).Trim
                            Else
                                theFound = theFound & CStr(theWorkHold.Item(theKey)).Trim & ","
                            End If
                        End If
                    Next
                Next
            Next
            If theFound <> "" Then
                ' Split up the files needing read
                Dim theSort = Split(theFound, ",")
                ' Stopping at UBound - 1 skips the empty element after the final comma.
                For theCount2 = LBound(theSort) To UBound(theSort) - 1
                    ' Go thru each item for this key
                    For Each theKey In theList.Keys
                        Dim theCurrHolder As Collection = theList.Item(theKey)
                        Try
                            theCurrLine = theCurrHolder.Item(CInt(theSort(theCount2)))
                            ' Text before the first "|" becomes the title and the rest becomes the
                            ' tag; a line without "|" throws and is skipped.
                            theNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(theCurrLine.Substring(0, theCurrLine.IndexOf("|")))
                            theNode.Tag = theCurrLine.Substring(theCurrLine.IndexOf("|") + 1, theCurrLine.Length - (theCurrLine.IndexOf("|") + 1))
                            ' Only the first node with a given title is shown; later ones just
                            ' increment the count kept in theDup.
                            If theDup.ContainsKey(theNode.Text) Then
                                theDup.Item(theNode.Text) = theDup.Item(theNode.Text) + 1
                            Else
                                theDup.Add(theNode.Text, 0)
                                Me.lsvSearch.Nodes.Add(theNode)
                            End If
                        Catch ex As Exception
                            Err().Clear()
                        End Try
                    Next
                Next
                ' If every lookup failed, Nodes(0) throws and the outer Catch runs, so the button
                ' and the Found label below are not updated.
                Me.lsvSearch.Nodes(0).BringIntoView()
            Else
                Me.lsvSearch.Nodes.Add(New Infragistics.Win.UltraWinTree.UltraTreeNode("No matches found."))
            End If
            ' The button stays off until the search text changes again and cboSearch_TextChanged
            ' or cboSearch_KeyUp enable it.
            Me.cmdListTopics.Enabled = False
            lblFound.Text = "Found: " & Me.lsvSearch.Nodes.Count
        Catch ex As Exception
            Err().Clear()
        Finally
            ' Finally pairs EndUpdate with BeginUpdate even when the search throws part way.
            Me.lsvSearch.EndUpdate()

        End Try

    End Function

    ''' <summary>
    ''' The index and search combos start disabled, and no code in this class enables them again.
    ''' </summary>
    Private Sub DynaHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        trvIndex.ShowLines = False
        SetView(VisStyle.ShowContent)

        cboIndex.Enabled = False
        cboSearch.Enabled = False

    End Sub

    Dim theView As VisStyle = VisStyle.ShowContent


    Private Sub tabMain_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tabMain.SelectedTabChanged

        ' When InProcess is set the tab change came from SetView itself, so calling SetView again
        ' is skipped to avoid re-entering.
        Select Case e.Tab.Key
            Case "Content"
                If InProcess = False Then SetView(VisStyle.ShowContent)
            Case "Index"
                If InProcess = False Then SetView(VisStyle.ShowIndex)
            Case "Search"
                If InProcess = False Then SetView(VisStyle.ShowSearch)
        End Select

    End Sub

    Dim InProcess As Boolean = False

    ''' <summary>
    ''' Sets InProcess around the tab selection so the SelectedTabChanged handler does not call back
    ''' in. The Finally clears the flag even if a tab key is missing and the selection throws.
    ''' </summary>
    Private Function SetView(ByVal aVisStyle As VisStyle) As Boolean
        ' Set the toolbar
        Try
            InProcess = True
            theView = aVisStyle
            Select Case aVisStyle
                Case VisStyle.ShowContent
                    tabMain.Tabs("Content").Selected = True
                Case VisStyle.ShowIndex
                    tabMain.Tabs("Index").Selected = True
                Case VisStyle.ShowSearch
                    tabMain.Tabs("Search").Selected = True
            End Select

        Catch ex As Exception

        Finally
            InProcess = False
        End Try
    End Function

#Region " Progress bar "

    ''' <summary>
    ''' Tabs and cursor are restored whether the load failed or not. Only on success are the current
    ''' tables assigned to the machine again; on failure they are left as they are.
    ''' </summary>
    Private Sub _LoadHelpSM_Finished(ByVal Failed As Boolean) Handles _LoadHelpSM.Finished
        Me.tabMain.Enabled = True
        If Failed = False Then
            _LoadHelpSM.theFiles = theFiles
            _LoadHelpSM.theList = theList
            _LoadHelpSM.theResults = theResults
        Else

        End If

        'Reset pointer to default
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub lsvIndex_AfterActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles lsvIndex.AfterActivate
        ' SendURL runs before the tag test, but a node whose tag is empty or Nothing then does
        ' nothing, so heading nodes open no page.
        Dim theURL As String = Me.SendURL(e.TreeNode.Tag)
        If Not (e.TreeNode.Tag = "") Then
            If _WindowLaunch = True Then
                Process.Start(theURL)
            Else
                RaiseEvent URLSelected(e.TreeNode.Text, theURL)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same behaviour as the index results list, applied to the contents tree.
    ''' </summary>
    Private Sub trvContent_AfterActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles trvContent.AfterActivate
        Dim theURL As String = Me.SendURL(e.TreeNode.Tag)
        If Not (e.TreeNode.Tag = "") Then
            If _WindowLaunch = True Then
                Process.Start(theURL)
            Else
                RaiseEvent URLSelected(e.TreeNode.Text, theURL)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Only the first selected node is opened.
    ''' </summary>
    Private Sub lsvSearch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSearch.DoubleClick
        If Me.lsvSearch.SelectedNodes.Count > 0 Then
            Dim theURL As String = Me.SendURL(Me.lsvSearch.SelectedNodes.Item(0).Tag)
            If Not (Me.lsvSearch.SelectedNodes.Item(0).Tag = "") Then
                If _WindowLaunch = True Then
                    Process.Start(theURL)
                Else
                    RaiseEvent URLSelected(Me.lsvSearch.SelectedNodes.Item(0).Text, theURL)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the search whenever the combo value changes, including when a history entry is picked,
    ''' but not for empty text.
    ''' </summary>
    Private Sub cboSearch_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearch.ValueChanged
        If cboSearch.Text <> "" Then
            ExecuteSearch()
        End If
    End Sub

    Private Sub cmdListTopics_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdListTopics.Click
        If cboSearch.Text <> "" Then
            ExecuteSearch()
        End If
    End Sub


    ''' <summary>
    ''' Scrolls to the first top-level node whose text starts with the typed text, using a
    ''' case-sensitive comparison. Empty text matches the first node. With no match, the view
    ''' returns to the first node; with an empty tree that throws and is discarded.
    ''' </summary>
    Private Sub cboIndex_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIndex.TextChanged
        Try
            trvIndex.BeginUpdate()
            Dim theFound As Boolean
            For Each theNode As Infragistics.Win.UltraWinTree.UltraTreeNode In trvIndex.Nodes
                If theNode.Text.StartsWith(Me.cboIndex.Text) Then
                    theNode.BringIntoView()
                    theFound = True
                    Exit For
                End If
            Next
            If Not theFound Then
                trvIndex.Nodes.Item(0).BringIntoView()
            End If
        Catch ex As Exception
            Err().Clear()
        Finally
            trvIndex.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the list-topics button enabled only while the search text is non-empty;
    ''' cboSearch_KeyUp applies the same rule on each key release.
    ''' </summary>
    Private Sub cboSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSearch.TextChanged
        If cboSearch.Text.Length = 0 Then
            Me.cmdListTopics.Enabled = False
        Else
            Me.cmdListTopics.Enabled = True
        End If
    End Sub

    Private Sub cboSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSearch.KeyUp
        If cboSearch.Text = "" Then
            Me.cmdListTopics.Enabled = False
        Else
            Me.cmdListTopics.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The node tag holds entries separated by "{}", each "title|url". For example,
    ''' "Setup|setup.htm{}Install|a/install" produces two result nodes, and an empty tag produces a
    ''' single "No entries found" node.
    ''' </summary>
    Private Sub trvIndex_AfterActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles trvIndex.AfterActivate
        Dim theDup As New Hashtable
        lsvIndex.Nodes.Clear()
        Try
            lsvIndex.BeginUpdate()
            Dim theCount As Integer
            Dim theIndex As Integer
            theIndex = 0
            Dim SA = Split(e.TreeNode.Tag, "{}")
            Dim theNode As Infragistics.Win.UltraWinTree.UltraTreeNode
            Me.cmdDisplay2.Enabled = False
            For theCount = LBound(SA) To UBound(SA)
                ' This applies only when the whole tag is empty; an empty entry among several
                ' others goes through the normal branch.
                If (UBound(SA) = 0) And (SA(theCount) = "") Then
                    theNode = New Infragistics.Win.UltraWinTree.UltraTreeNode("No entries found")
                    lsvIndex.Nodes.Add(theNode)
                Else
                    ' InStr is 1-based, so subtracting 1 gives the 0-based pipe position. Math.Max
                    ' keeps the length at 0 when there is no pipe, so entry "readme" gets an empty
                    ' title and, because IndexOf returns -1, the whole entry as its tag.
                    theNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(SA(theCount).Substring(0, Math.Max(InStr(SA(theCount), "|") - 1, 0)))
                    theNode.Tag = SA(theCount).Substring(SA(theCount).IndexOf("|") + 1, SA(theCount).Length - (SA(theCount).IndexOf("|") + 1))
                    If theDup.ContainsKey(theNode.Text) Then
                        theDup.Item(theNode.Text) = theDup.Item(theNode.Text) + 1
                    Else
                        theDup.Add(theNode.Text, 0)
                        lsvIndex.Nodes.Add(theNode)
                    End If
                    ' The display button is enabled once any real entry is listed, and stays off
                    ' for the "No entries found" case.
                    Me.cmdDisplay2.Enabled = True
                End If
            Next
        Catch ex As Exception

        Finally
            lsvIndex.EndUpdate()
        End Try
    End Sub


    ''' <summary>
    ''' Opens only the first checked node in the index results. Nothing happens when none is
    ''' checked, and the tag is not tested for emptiness the way the activation handlers test it.
    ''' </summary>
    Private Sub cmdDisplay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay2.Click
        For Each theII As Infragistics.Win.UltraWinTree.UltraTreeNode In lsvIndex.Nodes
            If theII.CheckedState = CheckState.Checked Then
                Dim theURL As String = Me.SendURL(theII.Tag)
                If _WindowLaunch = True Then
                    Process.Start(theURL)
                Else
                    RaiseEvent URLSelected(theII.Text, theURL)
                End If
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Same as cmdDisplay2_Click, applied to the search results list.
    ''' </summary>
    Private Sub cmdDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay.Click
        For Each theII As Infragistics.Win.UltraWinTree.UltraTreeNode In lsvSearch.Nodes
            If theII.CheckedState = CheckState.Checked Then
                Dim theURL As String = Me.SendURL(theII.Tag)
                If _WindowLaunch = True Then
                    Process.Start(theURL)
                Else
                    RaiseEvent URLSelected(theII.Text, theURL)
                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Marking Enter as handled keeps the combo from processing it. The search then runs even when
    ''' the text is empty, unlike the ValueChanged and button paths.
    ''' </summary>
    Private Sub cboSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboSearch.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            ExecuteSearch()
        End If
    End Sub

End Class
End Namespace
