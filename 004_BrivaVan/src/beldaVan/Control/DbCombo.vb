#Region " Microsoft Application Block for .NET Implementation "
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix.Support.DBConvertNulls
Imports EeekSoft.Web.PopupWin


#End Region
Namespace beldaVan.Control
    ''' <summary>
    ''' Combo box built on the Cambro DbCombo control; SetSectionData stores table, field and filter
    ''' settings in a Hashtable that is handed to ServerState, and the shared GetSectionData later
    ''' reads that table back from its arguments to build and run the list query, while SetTitle
    ''' uses the same settings to fill in the text for one known id.
    ''' </summary>
    Public Class DbCombo
        Inherits Cambro.Web.DbCombo.DbCombo
        ''' <summary>List orders of SetSectionData's ListType: 1 suggested first, 2 latest, 3 by title; any other value the most requested.</summary>
        Public Enum LimitType
            Popular = 0
            SuggestedList = 1
            Latest = 2
            ChildSort = 3
        End Enum
        ''' <summary>
        ''' Working table of server state settings; ClearAllServerState and ClearServerState replace
        ''' it with a new object, so ServerState only sees the new table after SaveServerState (or
        ''' the constructor) assigns it.
        ''' </summary>
        Private hash As Hashtable

        ''' <summary>
        ''' Seeds the table with the connection string and portal id taken from the current
        ''' request's Context.Items, then hands it to ServerState so the control has settings even
        ''' if SetSectionData is never called.
        ''' </summary>
        Sub New()
            Me.hash = New Hashtable
            Me.hash.Add("Connection", Me.Context.Items("connectionString"))
            Me.hash.Add("PortalID", Me.Context.Items("User.PortalID"))

            Me.ServerState = Me.hash

            Me.ServerDir = CType(Me.Context.Items("System.CurrentRoot"), String)
            Me.ServerStateSecretString = "YOUR_SERVER_STATE_SECRET"
            Me.RegistrationKey = "YOUR_DBCOMBO_REGISTRATION_KEY"

            Me.ShowDbComboLink = False
            Me.EnableViewState = True
            Me.HideAllSelectTags = True
        End Sub

        ''' <summary>
        ''' Leaves no keys at all, not even Connection or PortalID; both SetSectionData overloads
        ''' therefore add those two keys again straight after calling this.
        ''' </summary>
        Sub ClearAllServerState()
            Me.hash = New Hashtable
        End Sub

        ''' <summary>
        ''' Like ClearAllServerState but puts back the request's connection string and portal id,
        ''' the same two keys the constructor adds.
        ''' </summary>
        Sub ClearServerState()
            Me.hash = New Hashtable
            Me.hash.Add("Connection", Me.Context.Items("connectionString"))
            Me.hash.Add("PortalID", Me.Context.Items("User.PortalID"))

        End Sub

        ''' <summary>
        ''' The first value added for a key wins and later adds of the same key are silently
        ''' ignored, which is why callers clear the table before rebuilding it.
        ''' </summary>
        Sub AddServerState(ByVal theKey As String, ByVal theValue As String)
            If Not Me.hash.ContainsKey(theKey) Then Me.hash.Add(theKey, theValue)
        End Sub

        ''' <summary>
        ''' Looks up the display title for one id using the fldTitle, From and Primary entries
        ''' already in ServerState, so SetSectionData must have run first; the title comes back
        ''' through theTitle, and the return value is False only when an exception was caught.
        ''' </summary>
        Public Function SetTitle(ByVal theID As Integer, Optional ByVal SetDirect As Boolean = True, Optional ByRef theTitle As String = "") As Boolean
            Dim theReturn As Boolean = True
            Dim theSQL As String = ""
            Dim myFromField As String = ""
            Dim myFldTitle As String = ""
            Dim myPrimary As String = ""

            Try
                If theID > 0 Then

                    ' Reads from ServerState rather than the working table, so settings added but
                    ' not yet saved are not seen here.
                    If Me.ServerState("fldTitle") IsNot Nothing Then myFldTitle = CType(Me.ServerState("fldTitle"), String)
                    If Me.ServerState("From") IsNot Nothing Then myFromField = CType(Me.ServerState("From"), String)
                    If Me.ServerState("Primary") IsNot Nothing Then myPrimary = CType(Me.ServerState("Primary"), String)

                    ' All three names must be non-empty; otherwise the title is blank and no query
                    ' is run.
                    If myFldTitle.Length > 0 And myFromField.Length > 0 And myPrimary.Length > 0 Then
                        Dim objData As New beldaVan.Data.ConfigDB(CType(Me.Context.Items("connectionString"), String))
                        ' For example fldTitle "Name", From "Items", Primary "ItemID" and theID 5
                        ' give "SELECT Name FROM Items WHERE ItemID=5".
                        theSQL = "SELECT " & myFldTitle & " FROM " & myFromField & " WHERE " & myPrimary & "=" & theID
                        Dim dtrData As SqlClient.SqlDataReader = objData.GetSQLPassThroughSR(theSQL, Nothing)

                        If Not dtrData Is Nothing AndAlso dtrData.Read Then
                            ' Only the first row is read, and the column is taken by the same name
                            ' that was selected.
                            theTitle = Convert.ToString(dtrData(myFldTitle))
                        Else
                            theTitle = ""
                        End If

                        If Not dtrData Is Nothing Then dtrData.Close()
                        objData = Nothing
                    Else
                        theTitle = ""
                    End If
                Else
                    theTitle = ""
                End If
                ' Text is written even when the title is empty, so an unknown id or a zero id
                ' clears the box.
                If SetDirect Then
                    Me.Text = theTitle
                End If
            Catch ex As Exception
                ' On an exception Text is left unchanged and theTitle keeps whatever value it had
                ' been given before the failure.
                theReturn = False
            End Try

            Return theReturn
        End Function

        ''' <summary>
        ''' ListField must be a GlobalType fieldType
        ''' </summary>
        Public Sub SetSectionData(ByVal theSection As Integer, ByVal IDField As String, ByVal FromField As String, ByVal GlobalType As Integer, ByVal ListField As String, ByVal DateField As String, ByVal PortalField As String, ByVal OrderBy As String, Optional ByVal WhereData As String = "", Optional ByVal m_PortalID As Integer = -1, Optional ByVal SearchField As String = "", Optional ByVal CurrentType As Integer = -1, Optional ByVal ShowStatus As Boolean = True, Optional ByVal ShowAll As Boolean = False, Optional ByVal ListType As Integer = 3, Optional ByVal SuggestedFlag As String = "SuggestedFlag", Optional ByVal ReleaseVal As Integer = 2)
            ' Takes every table and field name from the caller; string arguments that are Nothing
            ' are stored as empty strings (except OrderBy), and a portal id of -1 tells
            ' GetSectionData to skip the portal filter on tables without a list field.
            Try
                ' Clearing first matters because AddServerState keeps the first value for a key,
                ' so without it the settings of an earlier call would stay in force.
                Me.ClearAllServerState()
                Me.AddServerState("Connection", CType(Me.Context.Items("connectionString"), String))
                ' Numbers and flags are stored as text, e.g. portal 3 as "3" and True as "True";
                ' GetSectionData converts them back with CType.
                Me.AddServerState("PortalID", CType(m_PortalID, String))

                Me.AddServerState("Where", CType(IIf(WhereData Is Nothing, "", WhereData), String))
                Me.AddServerState("Primary", CType(IIf(IDField Is Nothing, "", IDField), String))
                Me.AddServerState("From", CType(IIf(FromField Is Nothing, "", FromField), String))
                Me.AddServerState("GlobalType", CType(GlobalType, String))
                Me.AddServerState("ListField", CType(IIf(ListField Is Nothing, "", ListField), String))
                Me.AddServerState("DateField", CType(IIf(DateField Is Nothing, "", DateField), String))
                Me.AddServerState("fldPortal", CType(IIf(PortalField Is Nothing, "", PortalField), String))
                Me.AddServerState("fldTitle", CType(IIf(SearchField Is Nothing, "", SearchField), String))
                Me.AddServerState("SectionID", CType(theSection, String))
                Me.AddServerState("SuggestedFlag", CType(IIf(SuggestedFlag Is Nothing, "", SuggestedFlag), String))
                Me.AddServerState("CurrentType", CType(CurrentType, String))
                Me.AddServerState("ListType", CType(ListType, String))
                Me.AddServerState("ReleaseVal", CType(ReleaseVal, String))
                Me.AddServerState("ShowStatus", CType(ShowStatus, String))
                Me.AddServerState("ShowAll", CType(ShowAll, String))
                Me.AddServerState("OrderBy", OrderBy)


                ' Publishes the rebuilt table; without this ServerState would still hold the table
                ' from before ClearAllServerState.
                Me.SaveServerState()
            Catch ex As Exception
                Dim theException As Exception
                theException = ex
                ' Errors are published with request details and not rethrown, so a failed call
                ' leaves ServerState as it was.
                ExceptionManager.Publish(theException, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Same settings as the other overload, but the table, field names, release value and
        ''' ordering come from the section definition found in Context.Items("System.Sections") for
        ''' theSection.
        ''' </summary>
        Public Sub SetSectionData(ByVal theSection As Integer, Optional ByVal WhereData As String = "", Optional ByVal m_PortalID As Integer = -1, Optional ByVal SearchField As String = "", Optional ByVal CurrentType As Integer = -1, Optional ByVal ShowStatus As Boolean = True, Optional ByVal ShowAll As Boolean = False, Optional ByVal ListType As Integer = 3, Optional ByVal SuggestedFlag As String = "SuggestedFlag")
            Try
                Me.ClearAllServerState()

                Me.AddServerState("Connection", CType(Me.Context.Items("connectionString"), String))
                Me.AddServerState("PortalID", CType(m_PortalID, String))
                ' Stored as given; a Nothing value is kept under the key, and GetSectionData then
                ' treats it as no extra filter.
                Me.AddServerState("Where", WhereData)
                Me.AddServerState("Primary", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).IDField)
                Me.AddServerState("From", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).FromField)
                Me.AddServerState("GlobalType", CStr(CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).GlobalType))
                Me.AddServerState("ListField", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).ListField)
                Me.AddServerState("DateField", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).DateField)
                Me.AddServerState("fldPortal", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).PortalField)
                Me.AddServerState("ReleaseVal", CStr(CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).ReleaseVal))
                ' A non-empty SearchField overrides the section's own search field; a Nothing
                ' SearchField throws here, which the Catch below publishes.
                If SearchField.Length = 0 Then
                    Me.AddServerState("fldTitle", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).SearchField)
                Else
                    Me.AddServerState("fldTitle", SearchField)
                End If

                Me.AddServerState("SectionID", CStr(theSection))
                Me.AddServerState("SuggestedFlag", SuggestedFlag)
                Me.AddServerState("CurrentType", CStr(CurrentType))
                Me.AddServerState("ListType", CStr(ListType))
                Me.AddServerState("ShowStatus", CStr(ShowStatus))
                Me.AddServerState("ShowAll", CStr(ShowAll))
                Me.AddServerState("OrderBy", CType(Me.Context.Items("System.Sections"), beldaVan.Data.Sections).Section(theSection).OrderBy)

                Me.SaveServerState()
            Catch ex As Exception
                Dim theException As Exception
                theException = ex
                ExceptionManager.Publish(theException, BrivaVan.AdditionalInfo.SetInfo(Me.Context))
            End Try
        End Sub

        ''' <summary>
        ''' Called through the combo's server method with the saved ServerState in args; it
        ''' assembles one SQL statement from those settings, the typed text and the row limit, runs
        ''' it through the stored procedure SQLPassThrough, and returns a DataSet whose rows carry
        ''' DbComboText and DbComboValue.
        ''' </summary>
        Public Shared Function GetSectionData(ByRef args As Cambro.Web.DbCombo.ServerMethodArgs) As Object
            Dim myReturn As Object
            Try
                Dim objConnection As New SqlClient.SqlConnection(CType(CType(args.ServerState, Hashtable)("Connection"), String))
                Dim cmd As New SqlClient.SqlDataAdapter("SQLPassThrough", objConnection)
                cmd.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim meString As New SqlClient.SqlParameter("@Query", SqlDbType.NText)

                ' args.Top becomes the TOP row limit and args.Query, the text typed so far,
                ' becomes a prefix filter on the title field.
                Dim theTop As Integer = args.Top
                Dim myWhere As String = ""
                Dim myQuery As String = args.Query
                ' Defaults match the SetSectionData defaults: list type 3 (by title) and release
                ' value 2.
                Dim myListType As Integer = 3
                Dim mySuggestedFlag As String = ""
                Dim myCurrentType As Integer = -1
                Dim myGroupType As Integer
                Dim myPortalID As Integer
                Dim mySectionID As Integer

                Dim releaseVal As Integer = 2
                Dim fldPortal As String = ""
                Dim fldTitle As String = ""
                Dim fromField As String = ""
                Dim whereField As String = ""
                Dim listField As String = ""
                Dim dateField As String = ""
                Dim valueField As String = ""
                Dim showStatus As Boolean
                Dim showAll As Boolean

                ' Each key is optional and a missing key leaves the default; note that a missing
                ' PortalID leaves 0, which still passes the portal id > -1 checks below.
                If CType(args.ServerState, Hashtable)("ShowAll") IsNot Nothing Then showAll = CType(CType(args.ServerState, Hashtable)("ShowAll"), Boolean)
                If CType(args.ServerState, Hashtable)("ShowStatus") IsNot Nothing Then showStatus = CType(CType(args.ServerState, Hashtable)("ShowStatus"), Boolean)
                If CType(args.ServerState, Hashtable)("ListType") IsNot Nothing Then myListType = CType(CType(args.ServerState, Hashtable)("ListType"), Integer)
                If CType(args.ServerState, Hashtable)("GlobalType") IsNot Nothing Then myGroupType = CType(CType(args.ServerState, Hashtable)("GlobalType"), Integer)
                If CType(args.ServerState, Hashtable)("SuggestedFlag") IsNot Nothing Then mySuggestedFlag = CType(CType(args.ServerState, Hashtable)("SuggestedFlag"), String)
                If CType(args.ServerState, Hashtable)("CurrentType") IsNot Nothing Then myCurrentType = CType(CType(args.ServerState, Hashtable)("CurrentType"), Integer)
                If CType(args.ServerState, Hashtable)("SectionID") IsNot Nothing Then mySectionID = CType(CType(args.ServerState, Hashtable)("SectionID"), Integer)
                If CType(args.ServerState, Hashtable)("PortalID") IsNot Nothing Then myPortalID = CType(CType(args.ServerState, Hashtable)("PortalID"), Integer)
                If CType(args.ServerState, Hashtable)("ReleaseVal") IsNot Nothing Then releaseVal = CType(CType(args.ServerState, Hashtable)("ReleaseVal"), Integer)

                If CType(args.ServerState, Hashtable)("fldPortal") IsNot Nothing Then fldPortal = CType(CType(args.ServerState, Hashtable)("fldPortal"), String)
                If CType(args.ServerState, Hashtable)("fldTitle") IsNot Nothing Then fldTitle = CType(CType(args.ServerState, Hashtable)("fldTitle"), String)
                If CType(args.ServerState, Hashtable)("From") IsNot Nothing Then fromField = CType(CType(args.ServerState, Hashtable)("From"), String)
                If CType(args.ServerState, Hashtable)("Where") IsNot Nothing Then whereField = CType(CType(args.ServerState, Hashtable)("Where"), String)
                If CType(args.ServerState, Hashtable)("ListField") IsNot Nothing Then listField = CType(CType(args.ServerState, Hashtable)("ListField"), String)
                If CType(args.ServerState, Hashtable)("DateField") IsNot Nothing Then dateField = CType(CType(args.ServerState, Hashtable)("DateField"), String)
                If CType(args.ServerState, Hashtable)("Primary") IsNot Nothing Then valueField = CType(CType(args.ServerState, Hashtable)("Primary"), String)


                ' List type 2 builds an outer SELECT whose WHERE ends with "valueField IN (SELECT
                ' ...", the shared code below then adds the inner query's FROM and filters, and
                ' the final Select Case closes it with GROUP BY and the date ordering.
                Select Case myListType
                    Case 2
                        If fromField.ToLower = "globaltypes" Then GoTo MySkip
                        ' The plain title is shown when status display is off or the table has no
                        ' list field to join to GlobalTypes.
                        If Not showStatus Or listField.Length = 0 Then
                            myWhere = "SELECT TOP " & CStr(theTop) & " " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                            myWhere &= "FROM " & fromField & " WHERE "
                        Else
                            ' The release value picks the status prefix: 0 adds only the type
                            ' name, 1 adds (New), (Off) or (Ext) for Release -1, 0 or anything
                            ' else, and 2 also shows (Int) for 1; e.g. Release 1, type "News",
                            ' title "Foo" gives "(Int) News Foo" with 2 but "(Ext) News Foo" with
                            ' 1.
                            Select Case releaseVal
                                Case 0
                                    myWhere = "SELECT TOP " & CStr(theTop) & " GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                Case 1
                                    myWhere = "SELECT TOP " & CStr(theTop) & " CASE " & fromField & ".Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                Case 2
                                    myWhere = "SELECT TOP " & CStr(theTop) & " CASE " & fromField & ".Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                            End Select
                            ' Each row is joined to its type in GlobalTypes and limited to the
                            ' group stored as GlobalType.
                            myWhere &= "FROM " & fromField & " LEFT OUTER JOIN GlobalTypes ON " & fromField & "." & listField & " = GlobalTypes.aNumber WHERE (GlobalTypes.GroupType = " & CStr(myGroupType) & ") AND "
                        End If
                        myWhere &= "" & valueField & " IN (SELECT " & fromField & "." & valueField & " "
                        GoTo MySkip2
                    Case Else
' All list types other than 2 build a single-level SELECT here; a GlobalTypes table on type 2 also
' lands here, and the status and type prefix is used only when status display is on, a list field
' is set and the table is not GlobalTypes itself.
MySkip:                 Select Case releaseVal
                            Case 0
                                If Not showStatus Or listField.Length = 0 Or fromField.ToLower = "globaltypes" Then
                                    myWhere = "SELECT TOP " & CStr(theTop) & " " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                Else
                                    myWhere = "SELECT TOP " & CStr(theTop) & " GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                End If
                            Case 1
                                If Not showStatus Or listField.Length = 0 Or fromField.ToLower = "globaltypes" Then
                                    myWhere = "SELECT TOP " & CStr(theTop) & " " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                Else
                                    myWhere = "SELECT TOP " & CStr(theTop) & " CASE " & fromField & ".Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                End If
                            Case 2
                                If Not showStatus Or listField.Length = 0 Or fromField.ToLower = "globaltypes" Then
                                    myWhere = "SELECT TOP " & CStr(theTop) & " " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                Else
                                    myWhere = "SELECT TOP " & CStr(theTop) & " CASE " & fromField & ".Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + " & fromField & "." & fldTitle & " AS DbComboText, " & fromField & "." & valueField & " AS DbComboValue "
                                End If
                        End Select
                End Select
MySkip2:

                ' This is the FROM clause of the inner query for list type 2, or of the only query
                ' otherwise; every condition added after it ends in " AND " so the tail can be
                ' trimmed once the last condition is known.
                If listField.Length <> 0 And fromField.ToLower <> "globaltypes" Then
                    myWhere &= "FROM " & fromField & " LEFT OUTER JOIN GlobalTypes ON " & fromField & "." & listField & " = GlobalTypes.aNumber "
                    myWhere &= "WHERE (GlobalTypes.GroupType = " & CStr(myGroupType) & ") AND "
                Else
                    myWhere &= "FROM " & fromField & " WHERE "
                End If

                If whereField.Length <> 0 Then
                    myWhere &= "(" & whereField & ") AND "
                End If

                ' Without a list field, rows match the requested portal or the portal value -1; a
                ' GlobalTypes table is filtered on its own PortalID column.
                If listField.Length = 0 Then
                    If myPortalID > -1 Then
                        If fldPortal.Length <> 0 And fromField.ToLower <> "globaltypes" Then
                            myWhere &= "((" & fromField & "." & fldPortal & " = " & CStr(myPortalID) & ") OR (" & fromField & "." & fldPortal & " = -1)) AND "
                        ElseIf fromField.ToLower = "globaltypes" Then
                            myWhere &= "(GlobalTypes.PortalID  = " & CStr(myPortalID) & ") AND "
                        End If
                    End If
                Else
                    ' With a list field, only types with a non-zero Release are kept, and
                    ' GlobalTypes.PortalID is always compared, so a portal id of -1 here matches
                    ' only types whose PortalID is -1.
                    myWhere &= "(GlobalTypes.Release <> 0) AND "
                    If myPortalID > -1 Then
                        If fldPortal.Length <> 0 And fromField.ToLower <> "globaltypes" Then
                            myWhere &= "(GlobalTypes.PortalID  = " & CStr(myPortalID) & ") AND ((" & fromField & "." & fldPortal & " = " & CStr(myPortalID) & ") OR (" & fromField & "." & fldPortal & " = -1)) AND "
                        Else
                            myWhere &= "(GlobalTypes.PortalID  = " & CStr(myPortalID) & ") AND "
                        End If
                    Else
                        myWhere &= "(GlobalTypes.PortalID  = " & CStr(myPortalID) & ") AND "
                    End If
                End If


                ' A current type other than -1 restricts the list to that single type number.
                If myCurrentType <> -1 Then
                    myWhere &= "(GlobalTypes.aNumber  = " & CStr(myCurrentType) & ") AND "
                End If

                ' Unless ShowAll is set, any release value above 0 hides rows whose Release is 0
                ' or below.
                If Not showAll And releaseVal > 0 Then
                    myWhere &= "(" & fromField & ".Release > 0) AND "
                End If

                ' Prefix match on the title with quotes doubled, e.g. typed text "O'Br" becomes
                ' LIKE N'O''Br%'; this clause has no trailing AND, so nothing needs trimming.
                If myQuery.Length <> 0 Then
                    myWhere &= "(" & fromField & "." & fldTitle & " LIKE N'" & myQuery.Replace("'", "''") & "%') "
                Else
                    ' If no condition followed WHERE, list types 1 to 3 cut off the six characters
                    ' "WHERE " and keep the space before it, while other types keep WHERE and add
                    ' (1 = 1) because their ending appends " AND (...)".
                    If myWhere.EndsWith(" WHERE ") Then
                        If myListType >= 1 And myListType <= 3 Then
                            myWhere = Left(myWhere, myWhere.Length - 6)
                        Else
                            myWhere &= "(1 = 1)"
                        End If
                    Else
                        ' Drops the final "AND " but keeps the space before it, so the ordering
                        ' text can be appended directly.
                        myWhere = Left(myWhere, myWhere.Length - 4)
                    End If
                End If

                ' Type 3 sorts by title, type 2 closes the inner query and sorts by date
                ' descending then title, type 1 sorts by the suggested-flag column descending then
                ' title, and any other type limits the rows to the item ids found in SectionCounts
                ' for the section (top 100 by itemID descending) without an ORDER BY.
                Select Case myListType
                    Case 3
                        myWhere &= "ORDER BY " & fromField & "." & fldTitle
                    Case 2
                        myWhere &= "GROUP BY " & valueField & ") ORDER BY " & fromField & "." & dateField & " DESC, " & fromField & "." & fldTitle
                    Case 1
                        myWhere &= "ORDER BY " & fromField & "." & mySuggestedFlag & " DESC, " & fromField & "." & fldTitle
                    Case Else
                        myWhere &= " AND (" & fromField & "." & valueField & " IN (SELECT TOP 100 itemID AS " & valueField & " FROM SectionCounts WHERE (SectionID = " & CStr(mySectionID) & ") GROUP BY itemID ORDER BY itemID DESC))"
                End Select

                ' The whole statement is passed as one NText parameter for the stored procedure to
                ' execute.
                meString.Value = myWhere.ToString
                cmd.SelectCommand.Parameters.Add(meString)

                Dim ds As New DataSet
                cmd.Fill(ds)
                objConnection.Close()
                ' An empty result is replaced by a DataSet holding one empty table named "blank";
                ' a result with no tables at all throws on Tables(0) and is caught below, which
                ' gives the same blank result.
                If Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    myReturn = ds
                Else
                    ds = New DataSet
                    ds.Tables.Add(New DataTable("blank"))
                    myReturn = ds
                End If

            Catch ex As Exception
                ' This shared method has no instance Context, so the error is published without
                ' request details.
                ExceptionManager.Publish(ex)
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                myReturn = ds
            End Try
            Return myReturn
        End Function

        ''' <summary>
        ''' Points ServerState at the working table; call it after the AddServerState calls that
        ''' follow ClearAllServerState or ClearServerState, since those replace the table object.
        ''' </summary>
        Sub SaveServerState()
            Me.ServerState = Me.hash
        End Sub

    End Class 'DbCombo
End Namespace
