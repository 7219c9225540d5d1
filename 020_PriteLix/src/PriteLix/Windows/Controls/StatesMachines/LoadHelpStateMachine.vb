' Loads a set of help data XML files into tree views, combo boxes and lookup tables, using a state
' machine with two states. The initial state does all the work when it receives its first message,
' reading the public fields on the machine, so those fields must be set before then. It scans the
' whxdata folder and sorts the files by a marker in their names. It then parses each file by kind
' and fills trvContent, trvIndex, cboIndex, theResults and theList. It always moves on to the
' final state, whose entry raises Finished with HasFailed.
Imports Ralnorix.StateCoder
Imports System.Xml
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Namespace PriteLix.Windows.Controls.StatesMachines

    <ContainsState("PriteLix.Windows.Controls.StatesMachines.stateInitLoadHelp")> _
    <ContainsState("PriteLix.Windows.Controls.StatesMachines.stateEndLoadHelp")> _
    Public Class LoadHelpStateMachine
        Inherits StateMachine
        ''' <summary>
        ''' Raised from the final state's entry through RaiseStatus, carrying HasFailed so a handler
        ''' can tell whether any step reported a failure.
        ''' </summary>
        Event Finished(ByVal Failed As Boolean)
        Public iCount As Long = 0
        Public sCount As Long = 0
        'Constructor - Tell the state machine it will receive messages
        'and needs a background thread
        Public Sub New()
            MyBase.New(CType(7, StateMachineFlags))
            Me.ActiveMessageSource = New AlarmMessageSource(New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 5))
        End Sub
        'Data
        Public cboIndex As UltraComboEditor
        Public cboSearch As UltraComboEditor
        Public HelpDirectory As String
        Public trvContent As UltraTree
        Public trvIndex As UltraTree
        ''' <summary>
        ''' Filled by ScanHelp with each matching file path as a key and a one-letter kind as the
        ''' value. Hashtable.Add throws on a key that is already present.
        ''' </summary>
        Public theFiles As Collections.Hashtable
        ''' <summary>
        ''' Receives one entry per F file, keyed by the file path, holding the word table that
        ''' ReadFind builds.
        ''' </summary>
        Public theResults As Collections.Hashtable
        ''' <summary>
        ''' Receives one entry per S file, keyed by the file path, holding the Collection that
        ''' ReadSearch builds.
        ''' </summary>
        Public theList As Collections.Hashtable
        ''' <summary>
        ''' Becomes the text of the content tree's root node after every file has been read.
        ''' </summary>
        Public ContentRoot As String = ""
        ''' <summary>
        ''' Set when the scan fails or an exception escapes the load loop. Errors swallowed inside
        ''' the parsing helpers leave it False.
        ''' </summary>
        Public HasFailed As Boolean = False

        Public Function RaiseStatus()
            'This will be called on the foreground thread whenever the state
            'machine ends. We are reading and writing files with this state
            'machine so there is the possibility of errors.
            RaiseEvent Finished(Me.HasFailed)
        End Function

    End Class

    <InitialState()> _
    Friend Class stateInitLoadHelp
        Inherits State

        Protected ReadOnly Property Machine() As LoadHelpStateMachine
            Get
                Return CType(MyBase.Machine, LoadHelpStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Performs the whole load in one call and then leaves the state, so any later messages are
        ''' not handled here.
        ''' </summary>
        Public Overrides Sub MessageReceived(ByVal message As Object, ByVal source As IMessageSource)
            Dim theFile As String
            Dim tNode As UltraTreeNode

            Try
                ' HelpDirectory is joined directly to the folder name, so it needs a trailing
                ' separator: "C:\Help\" gives "C:\Help\whxdata".
                If Me.ScanHelp(Machine.theFiles, Machine.HelpDirectory & "whxdata") = True Then
                    Dim theDoc As XmlDocument = New XmlDocument

                    Machine.trvContent.Nodes.Clear()
                    ' A disabled placeholder shown while parsing. ReadContext attaches the
                    ' table-of-contents nodes under it, and it is relabelled after the loop.
                    tNode = New UltraTreeNode("Loading help structure...")
                    tNode.Enabled = False
                    tNode.Expanded = True
                    Machine.trvContent.Nodes.Add(tNode)
                    ' Hashtable keys come back in no defined order, so files of the same kind are
                    ' not read in directory order.
                    For Each theFile In Machine.theFiles.Keys
                        ' One XmlDocument is reused, and each Load replaces its contents. A load
                        ' error or a duplicate key in theResults or theList escapes to the catch
                        ' below and sets HasFailed.
                        theDoc.Load(theFile)

                        Select Case Machine.theFiles(theFile)
                            Case "T"
                                Me.ReadContext(theDoc, tNode)
                            Case "I"
                                Me.ReadIndex(theDoc)
                            Case "F"
                                Machine.theResults.Add(theFile, Me.ReadFind(theDoc))
                            Case "S"
                                Machine.theList.Add(theFile, Me.ReadSearch(theDoc))
                        End Select

                    Next

                    ' The placeholder becomes the real root, gets image 1 like a book node, and is
                    ' enabled along with the combos.
                    tNode.Text = Machine.ContentRoot
                    tNode.LeftImages.Add(1)
                    tNode.Enabled = True
                    theDoc = Nothing
                    Machine.cboIndex.Enabled = True
                    Machine.cboSearch.Enabled = True
                Else
                    Machine.HasFailed = True
                End If

            Catch ex As Exception
                Machine.HasFailed = True
            End Try
            ' Runs after success or failure alike, so Finished is always reached.
            NextState("stateEndLoadHelp")
        End Sub

        ''' <summary>
        ''' Classifies every file in theDir by a name marker: whtdata → T, whidata → I, whfwdata →
        ''' F, whftdata → S. Names with none of these are ignored.
        ''' </summary>
        Private Function ScanHelp(ByRef theArray As Collections.Hashtable, ByVal theDir As String) As Boolean
            Dim theFile As String
            Try

                If IO.Directory.Exists(theDir) = True Then
                    For Each theFile In IO.Directory.GetFiles(theDir)

                        ' The checks are independent. A name containing two markers is added
                        ' twice, the second Add throws, and the function ends in the catch.
                        If IO.Path.GetFileName(theFile).IndexOf("whtdata") >= 0 Then
                            theArray.Add(theFile, "T")
                        End If
                        If IO.Path.GetFileName(theFile).IndexOf("whidata") >= 0 Then
                            theArray.Add(theFile, "I")
                        End If
                        If IO.Path.GetFileName(theFile).IndexOf("whfwdata") >= 0 Then
                            theArray.Add(theFile, "F")
                        End If

                        If IO.Path.GetFileName(theFile).IndexOf("whftdata") >= 0 Then
                            theArray.Add(theFile, "S")
                        End If
                    Next

                End If
                ' Also returned when the folder does not exist, which leaves the table empty. The
                ' caller then only relabels the root node. On an exception the function falls off
                ' the end and returns the default False.
                Return True

            Catch ex As Exception
                'Ignore
            End Try
        End Function

        ''' <summary>
        ''' Adds the tocdata tree under tNode. EndUpdate sits in Finally so the tree resumes drawing
        ''' even if parsing throws.
        ''' </summary>
        Private Sub ReadContext(ByVal xmlHelp As XmlDocument, ByVal tNode As UltraTreeNode)
            Dim theTOC As XmlElement
            Try
                theTOC = xmlHelp.SelectSingleNode("//tocdata")
                Machine.trvContent.BeginUpdate()
                Me.AddContents(theTOC, tNode)

            Catch ex As Exception

            Finally
                Machine.trvContent.EndUpdate()
            End Try

        End Sub

        ''' <summary>
        ''' Recursive walk: each child element becomes a tree node labelled with its first
        ''' attribute. "book" children get image 1; all others get image 2 and keep their second
        ''' attribute in Tag.
        ''' </summary>
        Private Function AddContents(ByVal currNode As XmlElement, ByRef tParent As UltraTreeNode)
            Dim i As Integer
            Dim tNode As UltraTreeNode

            Try
                For i = 0 To currNode.ChildNodes.Count - 1
                    ' A child without attributes, such as a text node, throws here. The catch ends
                    ' this level's loop, and the nodes already added stay.
                    tNode = New UltraTreeNode(currNode.ChildNodes(i).Attributes.Item(0).Value)
                    tNode.Expanded = False
                    tParent.Nodes.Add(tNode)
                    If currNode.ChildNodes(i).Name = "book" Then
                        tNode.LeftImages.Add(1)
                    Else
                        tNode.LeftImages.Add(2)
                        tNode.Tag = currNode.ChildNodes(i).Attributes.Item(1).Value
                    End If

                    ' Recursion follows the XML nesting, so books contain their pages and
                    ' sub-books at any depth.
                    If currNode.ChildNodes(i).HasChildNodes = True Then
                        Me.AddContents(currNode.ChildNodes(i), tNode)
                    End If

                Next

            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' Fills trvIndex and cboIndex from indexdata, then scrolls the first root node into view.
        ''' This undoes the per-node BringIntoView calls made while adding.
        ''' </summary>
        Private Sub ReadIndex(ByVal xmlHelp As XmlDocument)
            Dim theIndex As XmlElement

            Try
                theIndex = xmlHelp.SelectSingleNode("//indexdata")
                Machine.trvIndex.BeginUpdate()
                Me.AddIndex(theIndex, 0)
                If Machine.trvIndex.Nodes.Count <> 0 Then
                    Machine.trvIndex.Nodes(0).BringIntoView()
                End If
            Catch ex As Exception

            Finally
                Machine.trvIndex.EndUpdate()
            End Try

        End Sub

        ''' <summary>
        ''' Only "key" children create nodes: at the tree root when ParentNode is Nothing, otherwise
        ''' under ParentNode.
        ''' </summary>
        Private Function AddIndex(ByVal currNode As XmlElement, ByVal Level As Integer, Optional ByRef ParentNode As UltraTreeNode = Nothing)
            Dim i As Long
            Dim tNode As UltraTreeNode

            Try
                For i = 0 To currNode.ChildNodes.Count - 1
                    If currNode.ChildNodes(i).Name = "key" Then
                        tNode = New UltraTreeNode(currNode.ChildNodes(i).Attributes.Item(0).Value)
                        If ParentNode Is Nothing Then
                            Machine.trvIndex.Nodes.Add(tNode)
                            tNode.BringIntoView()
                        Else
                            ParentNode.Nodes.Add(tNode)
                        End If
                        ' Keys at every depth go into one flat combo list, in document order.
                        Machine.cboIndex.Items.Add(tNode.Text)
                        ' Tag holds the encoded topic list that ReadTopics returns for this key.
                        tNode.Tag = Me.ReadTopics(currNode.ChildNodes(i))

                    End If

                    ' tNode keeps its value from earlier iterations. Nested keys under a non-key
                    ' child attach to the most recent key node at this level, or to the root if
                    ' there is none.
                    If currNode.ChildNodes(i).HasChildNodes = True Then
                        Me.AddIndex(currNode.ChildNodes(i), Level + 1, tNode)
                    End If

                Next
            Catch ex As Exception

            End Try

        End Function
        ''' <summary>
        ''' Encodes a key's topic children as "attr0|attr1" pairs joined by "{}". Children with
        ''' other names are skipped.
        ''' </summary>
        Private Function ReadTopics(ByVal currNode As XmlElement) As String
            Dim i As Long
            Dim theTopics As String

            Try
                theTopics = ""
                For i = 0 To currNode.ChildNodes.Count - 1
                    If currNode.ChildNodes(i).Name = "topic" Then
                        theTopics &= currNode.ChildNodes(i).Attributes.Item(0).Value & "|" & currNode.ChildNodes(i).Attributes.Item(1).Value & "{}"
                    End If
                Next
                If theTopics.Length <> 0 Then
                    ' Drops the trailing separator: topics (A, a.htm) and (B, b.htm) give
                    ' "A|a.htm{}B|b.htm{}", which becomes "A|a.htm{}B|b.htm". With no topics the
                    ' string stays empty.
                    theTopics = theTopics.Remove(theTopics.Length - 2, 2)
                End If

            Catch ex As Exception

            End Try

            Return theTopics
        End Function

        ''' <summary>
        ''' Returns one "attr0|attr1" string per child of ftstdata. A missing element or a bad child
        ''' stops the loop, and the items already added are returned.
        ''' </summary>
        Private Function ReadSearch(ByVal xmlHelp As XmlDocument) As Collection
            Dim i As Integer
            Dim theTopics As XmlElement
            Dim theKeys As New Collection

            Try
                theTopics = xmlHelp.SelectSingleNode("//ftstdata")
                For i = 0 To theTopics.ChildNodes.Count - 1
                    theKeys.Add(theTopics.ChildNodes(i).Attributes.Item(0).Value & "|" & theTopics.ChildNodes(i).Attributes.Item(1).Value)
                Next

            Catch ex As Exception

            End Try

            Return theKeys

        End Function

        ''' <summary>
        ''' Maps each ftswdata child's first attribute to its inner text.
        ''' </summary>
        Private Function ReadFind(ByVal xmlHelp As XmlDocument) As Collections.Hashtable
            Dim i As Integer
            Dim theTopics As XmlElement
            Dim theKeys As New Collections.Hashtable

            Try
                theTopics = xmlHelp.SelectSingleNode("//ftswdata")
                For i = 0 To theTopics.ChildNodes.Count - 1
                    ' A repeated first attribute makes Add throw. The table is then returned with
                    ' only the entries added before it.
                    theKeys.Add(theTopics.ChildNodes(i).Attributes.Item(0).Value, theTopics.ChildNodes(i).InnerText)
                Next

            Catch ex As Exception

            End Try

            Return theKeys

        End Function

    End Class

    <FinalState()> _
    Friend Class stateEndLoadHelp
        Inherits State

        Protected ReadOnly Property Machine() As LoadHelpStateMachine
            Get
                Return CType(MyBase.Machine, LoadHelpStateMachine)
            End Get
        End Property

        ''' <summary>
        ''' Entering the final state reports the result through Finished.
        ''' </summary>
        Public Overrides Sub EnterState()
            Machine.RaiseStatus()
        End Sub

    End Class

End Namespace
