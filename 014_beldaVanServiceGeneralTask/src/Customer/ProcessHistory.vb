' Derives page chains (ordered sequences of element IDs a visitor passed through) from raw page
' history and records each visit against the portal's known chains. Execute first loads every
' existing chain into a Hashtable keyed by chain ID with a colon-joined element string as the
' value. It then walks each customer's unreleased history rows, cuts them into chains on a
' 30-minute gap and hands each one to compareChains. compareChains records user chains for exact
' or embedded matches and, through createChain, adds unmatched sequences as new chains to the same
' Hashtable. The shared objHub is created in Execute, so both helpers only work once Execute has
' run.
Imports beldaVan.Factory
Imports beldaVan.Factory.ITaskable
Imports beldaVan.Data
Imports beldaVan.FileTools
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.ApplicationBlocks.ExceptionManagement.Interfaces
Imports System.Xml.XPath
Imports System.Text
Imports System.Collections

Namespace Customer

    <TaskInfoAttribute(102, "Process History", "Processes history chains to provide accurate statistics about your website.", False)> _
    Public NotInheritable Class ProcessHistory : Inherits beldaVan.Factory.Task.Task
        ''' <summary>
        ''' Set at the start of each Execute run; createChain and compareChains use it without
        ''' checking for Nothing.
        ''' </summary>
        Private objHub As beldaVan.Data.Hub

        Public Sub New(ByVal TaskID As Integer)
            MyBase.New(TaskID)
            SetTime(0)
        End Sub
        Public Overrides Function Save() As Boolean
            Try
                Return True
            Catch ex As Exception
                PublishError(ex)

            End Try
        End Function

        Public Overrides Function Load() As Boolean
            Dim success As Boolean = True

            If IsNothing(Settings) Then

            Else
                Try


                Catch ex As Exception

                    PublishError(ex)
                    success = False
                End Try
            End If

            Return success


        End Function

        Public Overrides Function Execute() As Factory.ITaskable.TaskResult

            Dim chainHash As New Hashtable()
            Dim historyChainHash As New Hashtable()
            Dim success As Boolean = False
            Const LEAD_TIME As Integer = 30 '30 minute lead-time to chain pageHistory

            Try
                If RaiseStartTask() Then
                    objHub = New Hub(ConnectionString)
                    ' Task Code starts here
                    ' Get a dataset with the page chains and their elements
                    Dim dsChains As DataSet = objHub.Element.GetPageChainsDS(PortalID)
                    Dim dvChain As New DataView(dsChains.Tables(0))
                    For Each rvChain As DataRowView In dvChain
                        Dim dvElementsChain As New DataView(dsChains.Tables(1))
                        ' Tables(1) holds the elements of all chains, so the filter keeps only
                        ' this chain's elements, in the view's row order.
                        dvElementsChain.RowFilter = "PageChainsID=" & rvChain("IDPageChains")
                        If dvElementsChain.Count > 0 Then
                            Dim chainString As New StringBuilder
                            For Each rvElements As DataRowView In dvElementsChain
                                chainString.Append(rvElements("ElementsID") & ":")
                            Next
                            If chainString.ToString.Length > 0 Then
                                ' Only the first chain ID seen for a given element string is kept,
                                ' so duplicate chains never produce two matches later.
                                If Not chainHash.ContainsValue(chainString.ToString.TrimEnd(":"c)) Then
                                    chainHash.Add(CInt(rvChain("IDPageChains")), chainString.ToString.TrimEnd(":"c))
                                End If
                            End If
                        End If
                        dvElementsChain.RowFilter = ""
                    Next


                    ' Tables(1) here supplies one row per customer and Tables(0) the detail rows,
                    ' which are filtered per customer below.
                    Dim dsPageHistory As DataSet = objHub.Stat.GetPageHistoryDS(-1, PortalID, False)
                    Dim dvPageHistory As New DataView(dsPageHistory.Tables(1))
                    'Get customerID
                    For Each rvPageHistory As DataRowView In dvPageHistory
                        Dim dvPageHistoryDetail As New DataView(dsPageHistory.Tables(0))
                        ' Only rows still at Release=1 are read; each is set to 2 further down, so
                        ' a later run skips them.
                        dvPageHistoryDetail.RowFilter = "CustomersID=" & rvPageHistory("CustomersID") & " AND Release=1"
                        If dvPageHistoryDetail.Count > 0 Then

                            Dim pageChain As New StringBuilder
                            Dim dtStartTime As DateTime = CDate("1/1/1970")
                            Dim totTime As Integer = 0
                            Dim UsersID As Integer = 0

                            For Each rvPageHistoryDetail As DataRowView In dvPageHistoryDetail

                                Dim tempStart As DateTime = CDate("1/1/1970") 'blank dateTime
                                ' 1/1/1970 marks the start time as unset. It is set from the first
                                ' detail row and again from the row that starts each new chain.
                                If (tempStart.Equals(dtStartTime)) Then dtStartTime = rvPageHistoryDetail("DateStamp")


                                ' UsersID is updated before the split check, so a chain compiled
                                ' at a split is recorded with the current row's user.
                                UsersID = rvPageHistoryDetail("UsersID")

                                'Date was 30 minutes from the start of the chain
                                If DateDiff(DateInterval.Minute, rvPageHistoryDetail("DateStamp"), dtStartTime) > LEAD_TIME Then
                                    'compile chain and continue to next record
                                    If pageChain.ToString.Length > 0 Then
                                        If compareChains(pageChain.ToString.TrimEnd(":"c), chainHash, totTime, UsersID) Then
                                        End If
                                    End If
                                    totTime = 0
                                    pageChain = New StringBuilder
                                    dtStartTime = rvPageHistoryDetail("DateStamp")
                                End If


                                ' Only rows with ReturnTo above zero add time or elements to the
                                ' chain. Every row is still marked released below.
                                If rvPageHistoryDetail("ReturnTo") > 0 Then
                                    ' Adds the seconds from this row's stamp to the chain start,
                                    ' measured the same way as above. A start of 10:45:00 and a
                                    ' row at 10:44:30 add 30.
                                    totTime += DateDiff(DateInterval.Second, rvPageHistoryDetail("DateStamp"), dtStartTime)
                                    If rvPageHistoryDetail("ElementsID") > 0 Then
                                        pageChain.Append(rvPageHistoryDetail("ElementsID") & ":")
                                    ElseIf rvPageHistoryDetail("ElementsID") = 0 And CStr(rvPageHistoryDetail("Location")).ToLower.EndsWith("default.aspx") Then
                                        pageChain.Append(rvPageHistoryDetail("ElementsID") & ":")
                                    End If
                                End If
                                ' Marks the row as processed whether or not it contributed to a
                                ' chain. The return value is ignored.
                                If Not objHub.Stat.SetPageHistoryRelease(rvPageHistoryDetail("IDPageHistory"), 2) Then
                                End If
                            Next

                            ' Flushes the last open chain of this customer, since the loop
                            ' compiles a chain only when a later row splits it.
                            If pageChain.ToString.Length > 0 Then
                                If compareChains(pageChain.ToString.TrimEnd(":"c), chainHash, totTime, UsersID) Then
                                End If
                            End If

                        End If
                        dvPageHistoryDetail.RowFilter = ""
                    Next

                    If ExitTask Then
                        Return RaiseEndTask()
                    End If

                End If
            Catch ex As Exception
                PublishError(ex)
            End Try

            ' Reached after an exception or when RaiseStartTask returns False, so the task always
            ' reports its end.
            Return RaiseEndTask()
        End Function

        ''' <summary>
        ''' Stores a new chain header and links each numeric piece of newChain as a step numbered
        ''' from 1. Empty or non-numeric pieces are skipped without using a number. The chain is
        ''' added to chainHash only if every link succeeds, so later comparisons in this run can
        ''' match it. Otherwise the header is deleted. The result is 0 if no header was created and
        ''' -1 after an exception.
        ''' </summary>
        Private Function createChain(ByVal newChain As String, ByRef chainHash As Hashtable, ByVal UsersID As Integer) As Integer
            Dim newChainID As Integer = 0
            Try

                newChainID = objHub.Element.AddPageChains(-1, Now, "auto-chain: " & Now.ToShortDateString, "ALL", 1, 1, PortalID)
                If newChainID > 0 Then
                    Dim success As Boolean = True
                    Dim elementID As String

                    Dim counter As Integer = 0
                    For Each elementID In newChain.Split(":"c)
                        If IsNumeric(elementID) Then
                            counter += 1
                            If objHub.Element.AddPageLink(newChainID, elementID, counter, 0, 1) <= 0 Then
                                success = False
                            End If
                        End If
                    Next
                    If success Then
                        chainHash.Add(newChainID, newChain)
                    Else
                        If Not objHub.Element.DeletePageChains(newChainID) Then
                        End If
                    End If
                End If

            Catch ex As Exception
                PublishError(ex)
                newChainID = -1
            End Try
            Return newChainID
        End Function

        ''' <summary>
        ''' Returns True only when a user chain is recorded for an exact match or for a newly
        ''' created chain. Matches where newChain only contains a known chain are recorded but leave
        ''' the result False, so a new chain may still be created.
        ''' </summary>
        Private Function compareChains(ByVal newChain As String, ByRef chainHash As Hashtable, ByVal totTime As Integer, ByVal UsersID As Integer) As Boolean
            Dim success As Boolean = False
            Try
                ' A zero user is recorded as -1.
                If UsersID = 0 Then
                    UsersID = -1
                End If
                For Each chainID As Integer In chainHash.Keys
                    Dim chain As String = chainHash(chainID)
                    If newChain = chain Then
                        If objHub.Element.AddUserChains(chainID, UsersID, totTime, 1) > 0 Then
                            success = True
                        End If

                    ElseIf newChain.Length > chain.Length Then
                        ' Wrapping both strings in colons makes the match respect element
                        ' boundaries. For example, ":4:1:2:5:" contains ":1:2:", but ":11:2:3:"
                        ' does not.
                        If (":" & newChain & ":").IndexOf(":" & chain & ":") > -1 Then
                            If objHub.Element.AddUserChains(chainID, UsersID, totTime, 1) <= 0 Then
                                'supress errors
                            End If
                        End If
                    End If

                Next

                If Not success Then
                    'create new chain
                    Dim newchainID As Integer = createChain(newChain, chainHash, UsersID)
                    If newchainID > 0 Then
                        If objHub.Element.AddUserChains(newchainID, UsersID, totTime, 1) > 0 Then
                            success = True
                        Else
                        End If
                    End If
                End If


            Catch ex As Exception
                PublishError(ex)
            End Try
            Return success


        End Function

    End Class

End Namespace
