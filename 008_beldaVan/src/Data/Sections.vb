' Keeps an in-memory catalogue of configuration sections and lets callers look each one up by enum
' value, position, name or code. Sections are loaded either from a caller-supplied DataView or
' straight from the database through ConfigDB. Every load rebuilds a Collection of Section objects
' plus three lookup tables that map code, name and enum value to the section's 1-based position in
' that Collection. Each load first inserts a placeholder keyed "***", so failed lookups have
' something to return. ScanTypes matches request parameters against section codes and records the
' winner in LastSection, while the dropdown helpers fill web controls from either the loaded
' sections or global type rows fetched through GlobalTypesDB.
Imports beldaVan.Data
Imports beldaVan.Security.Rules
Imports beldaVan.Core.Support

Namespace Data

    ''' <summary>
    ''' Enumerating the class walks the underlying Collection in insertion order, so the placeholder
    ''' comes first, followed by kept rows in the order the source delivered them.
    ''' </summary>
    Public Class Sections : Implements Collections.IEnumerable, IDisposable

        'UnKnown
        Public Const UnKnown As Integer = 0


        Friend dvElements As DataView
        Friend Page As Web.UI.Page = Nothing
        ''' <summary>
        ''' Set only by the second constructor; the first constructor clears it and neither
        ''' constructor sets Page.
        ''' </summary>
        Friend Application As Web.HttpApplicationState = Nothing
        Friend Cache As Web.Caching.Cache = Nothing
        ''' <summary>
        ''' Sections keyed by lowercased code, with the placeholder under "***"; the three tables
        ''' below store 1-based positions into this Collection rather than the sections themselves.
        ''' </summary>
        Private _Sections As Collection = Nothing
        ''' <summary>
        ''' Lowercased code to position; codes are lowercased both when stored and when looked up,
        ''' so code lookups ignore case.
        ''' </summary>
        Private _Code As InsensitiveHash = Nothing
        ''' <summary>
        ''' Enum value to position; declared as Hashtable, but every load replaces it with an
        ''' InsensitiveHash.
        ''' </summary>
        Private _Value As Hashtable = Nothing
        ''' <summary>
        ''' Name to position; names are stored and looked up as given, without lowercasing.
        ''' </summary>
        Private _Name As InsensitiveHash = Nothing
        ''' <summary>
        ''' Only filled from outside: the second constructor adopts a caller's table or starts an
        ''' empty one, and Duplicates hands it back out.
        ''' </summary>
        Private _Duplicate As InsensitiveHash = Nothing
        Private _CurRec As Integer = -1
        Private _Connection As String = ""
        Private _Context As InsensitiveHash = Nothing
        ''' <summary>
        ''' Result of the most recent ScanTypes call; Nothing until ScanTypes has run.
        ''' </summary>
        Private _LastSection As Section
        'beldaVan Section Collection

        Public ReadOnly Property LastSection() As Section
            Get
                Return _LastSection
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return "beldaVan Section Collection"
        End Function

        Public ReadOnly Property Connection() As String
            Get
                Return _Connection
            End Get
        End Property

        Public Property Variables() As InsensitiveHash
            Get
                Return _Context
            End Get
            Set(ByVal Value As InsensitiveHash)
                _Context = Value
            End Set
        End Property

        Public ReadOnly Property Duplicates() As InsensitiveHash
            Get
                Return _Duplicate
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes the placeholder, so loading three distinct rows gives a Count of 4.
                Return _Sections.Count
            End Get
        End Property

        Default Public ReadOnly Property Section(ByVal EnumValue As Integer) As Section
            Get
                Try
                    ' A value that was never loaded, or whose row was skipped as a duplicate,
                    ' falls back to the placeholder rather than raising.
                    If _Value.ContainsKey(EnumValue) Then
                        Return CType(_Sections(_Value.Item(EnumValue)), Section)
                    Else
                        Return CType(_Sections("***"), Section)
                    End If
                Catch ex As Exception
                    ' Any failure, such as the tables having been released by Dispose, surfaces as
                    ' a bare InvalidOperationException, and the original exception is dropped.
                    Throw New InvalidOperationException

                End Try
            End Get
        End Property

        Default Public ReadOnly Property Section(ByVal IndexOrValue As Integer, ByVal IsValue As Boolean) As Section
            Get
                Try
                    If IsValue Then
                        If _Value.ContainsKey(IndexOrValue) Then
                            Return CType(_Sections(_Value.Item(IndexOrValue)), Section)
                        Else
                            Return CType(_Sections("***"), Section)
                        End If
                    Else
                        ' Position 1 always holds the placeholder, so index 1 returns it; loaded
                        ' sections start at 2, and out-of-range indexes such as 0 also return the
                        ' placeholder.
                        If IndexOrValue <= _Sections.Count And IndexOrValue >= 1 Then
                            Return CType(_Sections.Item(IndexOrValue), Section)
                        Else
                            Return CType(_Sections("***"), Section)
                        End If
                    End If
                Catch ex As Exception
                    Throw New InvalidOperationException

                End Try
            End Get
        End Property

        Default Public ReadOnly Property Section(ByVal NameOrCode As String, ByVal IsName As Boolean) As Section
            Get
                Try
                    If IsName Then
                        If _Name.ContainsKey(NameOrCode) Then
                            Return CType(_Sections.Item(_Name(NameOrCode)), Section)
                        Else
                            Return CType(_Sections("***"), Section)
                        End If
                    Else
                        ' Codes are matched lowercased, so "ART" and "art" find the same section,
                        ' whereas the name branch passes its argument as given.
                        If _Code.ContainsKey(NameOrCode.ToLower) Then
                            Return CType(_Sections.Item(_Code(NameOrCode.ToLower)), Section)
                        Else
                            Return CType(_Sections("***"), Section)
                        End If
                    End If
                Catch ex As Exception
                    Throw New InvalidOperationException()

                End Try
            End Get
        End Property

        Default Public ReadOnly Property Section(ByVal Name As String) As Section
            Get
                Try
                    If _Name.ContainsKey(Name) Then
                        Return CType(_Sections(_Name.Item(Name)), Section)
                    Else
                        Return CType(_Sections("***"), Section)
                    End If
                Catch ex As Exception
                    Throw New InvalidOperationException()

                End Try
            End Get
        End Property

        'Constructor
        Public Sub New(ByVal Connection As String, ByVal aContext As sectionValues, ByVal aDV As DataView)
            _Connection = Connection
            _Duplicate = New InsensitiveHash
            ' Every Section created by the load receives _Context, so it has to be assigned before
            ' ReloadDV runs.
            _Context = aContext
            Application = Nothing
            ' The Boolean from ReloadDV is ignored, so a failed load leaves a partly filled or
            ' placeholder-only set with no error reported.
            ReloadDV(aDV)
        End Sub

        Public Sub New(ByVal Connection As String, ByVal aContext As InsensitiveHash, ByRef theApplication As Web.HttpApplicationState, ByRef theCache As Web.Caching.Cache, Optional ByVal aDuplicates As Hashtable = Nothing)
            _Connection = Connection
            ' A supplied duplicates table is held by reference, so the caller and this instance
            ' share the same object.
            If IsNothing(aDuplicates) = False Then
                _Duplicate = aDuplicates
            Else
                _Duplicate = New InsensitiveHash
            End If
            _Context = aContext
            Application = theApplication
            Me.Cache = theCache
            ' Loads from the database; as with the other constructor, the success flag is
            ' discarded.
            ReloadSR()
        End Sub

        'Shared

        ''' <summary>
        ''' Load types into a dataview
        ''' </summary>
        ''' <param name="aDV">The dataview containing the section elements</param>
        ''' <returns>True/False - Success/Failure</returns>
        ''' <remarks>This method is very quick.  It does not use any additional database connections and simply 
        ''' reads from a dataview</remarks>
        Public Function ReloadDV(ByVal aDV As DataView) As Boolean
            Dim bolReply As Boolean = True
            Try
                ' All tables are replaced before reading, so a failure partway through the view
                ' leaves only the rows read so far, with False as the only signal.
                _Sections = New Collection
                _Code = New InsensitiveHash
                _Name = New InsensitiveHash
                _Value = New InsensitiveHash
                ' Placeholder for failed lookups; it is keyed "***" in the Collection but never
                ' entered in the code, name or value tables, so IsExist does not report it.
                Dim newSection As New Section(_Connection, _Context, "Unknown", "Unknown", "***", 0, "Common.Unknown", "", "", "", "", False, 0, "", "", "", -3, False, "", "", "", "", "", 0, "", "", "", 0, 0, "", 0, "")
                _Sections.Add(newSection, "***")
                For Each drwView As DataRowView In aDV
                    ' A row is kept only if its code, enum value and name are all new, and the
                    ' first such row wins. Example: rows (art,5,Articles), (ART,6,News),
                    ' (faq,5,Help) keep only the first, because the second repeats the code once
                    ' lowercased and the third repeats value 5.
                    If _Code.ContainsKey(CStr(drwView("Code")).ToLower) = True Or _Value.ContainsKey(CInt(drwView("EnumValue"))) = True Or _Name.ContainsKey(CStr(drwView("Name"))) = True Then
                        'skip over junk data / duplicates
                    Else
                        newSection = New Section(_Connection, _Context, drwView)
                        newSection.Parent = Me
                        ' Positions are recorded after Add, so Count equals the new section's
                        ' position, and the first kept row gets 2. A row coded "***" collides with
                        ' the placeholder key, making Collection.Add throw and the load return
                        ' False.
                        _Sections.Add(newSection, CStr(drwView("Code")).ToLower)
                        _Code.Add(CStr(drwView("Code").ToLower), _Sections.Count)
                        _Name.Add(CStr(drwView("Name")), _Sections.Count)
                        _Value.Add(CInt(drwView("EnumValue")), _Sections.Count)
                    End If
                Next

            Catch ex As Exception
                ' The exception is swallowed; callers see only False.
                bolReply = False
            End Try
            Return bolReply
        End Function

        '''<summary>
        '''Reload the section collection from the database
        '''</summary>
        '''<remarks>Changes to the new functionality
        ''' 1. Duplicates removed from code, name, value tables.
        ''' 2. Updated collection of Sections during reload
        ''' </remarks>
        Public Function ReloadSR() As Boolean
            Dim bolReply As Boolean = True
            Dim dtr As SqlClient.SqlDataReader
            Try
                ' The query runs before the tables are reset, so if opening the reader fails the
                ' previous contents stay in place; a failure while reading leaves a partial set.
                Dim aConfigDB As New ConfigDB(_Connection)
                dtr = aConfigDB.GetAllConfigSectionsSR(False)
                _Sections = New Collection
                _Code = New InsensitiveHash
                _Name = New InsensitiveHash
                _Value = New InsensitiveHash
                Dim newSection As New Section(_Connection, _Context, "Unknown", "Unknown", "***", 0, "Common.Unknown", "", "", "", "", False, 0, "", "", "", -3, False, "", "", "", "", "", 0, "", "", "", 0, 0, "", 0, "")
                _Sections.Add(newSection, "***")
                If dtr IsNot Nothing Then
                    If dtr.HasRows Then
                        Do While (dtr.Read())
                            If _Code.ContainsKey(CStr(dtr.Item("Code")).ToLower) = True Or _Value.ContainsKey(CInt(dtr.Item("EnumValue"))) = True Or _Name.ContainsKey(CStr(dtr.Item("Name"))) = True Then
                                'skip over junk data / duplicates
                            Else
                                ' Columns are converted one by one, so a DBNull in any listed
                                ' column, or an EnumValue outside the Short range (for example
                                ' 40000), throws and ends the load with False at that row.
                                newSection = New Section(_Connection, _Context, CStr(dtr.Item("Title")), CStr(dtr.Item("Name")), CStr(dtr.Item("Code")).ToLower, CShort(dtr.Item("EnumValue")), CStr(dtr.Item("ConfigLink")), CStr(dtr.Item("OrderBy")), CStr(dtr.Item("TitleField")), CStr(dtr.Item("PortalField")), CStr(dtr.Item("IDField")), CBool(dtr.Item("UseCTabID")), CShort(dtr.Item("UseStartDir")), CStr(dtr.Item("FromField")), CStr(dtr.Item("DescField")), CStr(dtr.Item("DefaultIcon")), CInt(dtr.Item("GlobalType")), CBool(dtr.Item("RecordStats")), CStr(dtr.Item("SearchField")), CStr(dtr.Item("TreeField")), CStr(dtr.Item("ListField")), CStr(dtr.Item("DateField")), CStr(dtr.Item("ImageField")), CInt(dtr.Item("CacheData")), CStr(dtr.Item("AuthField")), CStr(dtr.Item("PrintSrc")), CStr(dtr.Item("PanelSrc")), CInt(dtr.Item("ConfigTablesID")), CInt(dtr.Item("UseCTabIndex")), CStr(dtr.Item("XMLSrc")), CInt(dtr.Item("ReleaseVal")), CStr(dtr.Item("EditLink")))
                                newSection.Parent = Me
                                _Sections.Add(newSection, CStr(dtr.Item("Code")).ToLower)
                                _Code.Add(CStr(dtr.Item("Code").ToLower), _Sections.Count)
                                _Name.Add(CStr(dtr.Item("Name")), _Sections.Count)
                                _Value.Add(CInt(dtr.Item("EnumValue")), _Sections.Count)
                            End If
                        Loop
                    End If
                    dtr.Close()
                End If
            Catch ex As Exception
                bolReply = False
            Finally
                ' Closing is repeated here so the reader is also released on the error path;
                ' closing an already closed SqlDataReader has no effect.
                If dtr IsNot Nothing Then
                    dtr.Close()
                    dtr = Nothing
                End If
            End Try
            Return bolReply
        End Function

        Public Function IsExist(ByVal IndexOrValue As Integer, ByVal IsValue As Boolean) As Boolean
            Try
                If IsValue Then
                    ' Checks the enum-value table, while the other branch only checks the position
                    ' range, which counts the placeholder at 1.
                    Return _Value.ContainsKey(IndexOrValue)
                Else
                    If IndexOrValue <= _Sections.Count And IndexOrValue >= 1 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Catch ex As Exception
                Throw New InvalidOperationException
            End Try
        End Function

        Public Function IsExist(ByVal NameOrCode As String, ByVal IsName As Boolean) As Boolean 'Determine if Section exists

            Try
                If IsName Then
                    ' Names are matched as given; codes on the other branch are lowercased first.
                    Return _Name.ContainsKey(NameOrCode)
                Else
                    If _Code.ContainsKey(NameOrCode.ToLower) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Catch ex As Exception
                Throw New InvalidOperationException()
            End Try
        End Function

        ''' <summary>
        ''' Used internally to determine requested page and setup the proper page template
        ''' </summary>
        ''' <param name="Request">Reference to the page Request object</param>
        ''' <param name="SelectType">What type to select?</param>
        ''' <param name="Codes">Optional list of codes for more specific selections</param>
        Public Function ScanTypes(ByRef Request As Web.HttpRequest, ByVal SelectType As Integer, ByVal ParamArray Codes() As String) As Boolean
            'Find a specific type
            If Codes.Length = 0 Then
                ' Walks the sections in Collection order and stops at the first one that meets
                ' four tests: its code is a request key, the value for that key is numeric, its
                ' Value equals SelectType, and its Link is non-empty. Example: a request carrying
                ' art=12 selects a section coded art with Value 5 and a link when SelectType is 5,
                ' but passes over it for art=abc or SelectType 6.
                For x As Integer = 1 To _Sections.Count
                    ' The IsExist test excludes the placeholder, whose code is not in the code
                    ' table.
                    If IsExist(CType(_Sections(x), Section).Code.ToLower, False) = True And Not Request(CType(_Sections(x), Section).Code.ToLower) Is Nothing Then
                        If IsNumeric(Request(CType(_Sections(x), Section).Code.ToLower)) Then
                            If CType(_Sections(x), Section).Value = SelectType And CType(_Sections(x), Section).Link <> "" Then
                                _LastSection = CType(_Sections(x), Section)
                                Return True
                            End If
                        End If
                    End If
                Next
            Else
                'Find a specific section in a set of provided code names
                For x As Integer = 0 To Codes.Length - 1
                    ' Only the listed codes are tried, in the order given, and a code that was
                    ' never loaded is skipped.
                    If IsExist(Codes(x), False) = True And Not Request(Codes(x)) Is Nothing Then
                        If IsNumeric(Request(Codes(x))) Then
                            If Section(Codes(x), False).Value = SelectType And Section(Codes(x), False).Link <> "" Then
                                _LastSection = Section(Codes(x), False)
                                Return True
                            End If
                        End If
                    End If
                Next
            End If

            'Return to base page template
            If IsExist("Element", True) Then
                ' When nothing matched, a section named Element becomes LastSection and still
                ' counts as success.
                _LastSection = CType(_Sections(_Name.Item("Element")), Section)
                Return True
            Else
                ' Without an Element section, the placeholder at position 1 is recorded and the
                ' function ends with no Return, so it yields False.
                _LastSection = CType(_Sections(1), Section)
            End If
        End Function


        Public Function ScanTypes(ByRef Request As Web.HttpRequest, ByVal ParamArray Codes() As String) As Boolean

            'Go through provided section codes to find last detected selection... for display in a directory template
            If Codes.Length = 0 Then
                ' Same scan as the overload above, minus the SelectType test: the first section
                ' with a link whose code carries a numeric request value wins.
                For x As Integer = 1 To _Sections.Count
                    If IsExist(CType(_Sections(x), Section).Code.ToLower, False) = True And Not Request(CType(_Sections(x), Section).Code.ToLower) Is Nothing Then
                        If IsNumeric(Request(CType(_Sections(x), Section).Code.ToLower)) Then
                            If CType(_Sections(x), Section).Link <> "" Then
                                _LastSection = CType(_Sections(x), Section)
                                Return True
                            End If
                        End If
                    End If
                Next
            Else
                'Go through provided section codes to find last detected selection...
                For x As Integer = 0 To Codes.Length - 1
                    ' Codes are lowercased before the request lookup here, unlike the SelectType
                    ' overload, which passes them to Request as given.
                    If IsExist(Codes(x).ToLower, False) = True And Not Request(Codes(x).ToLower) Is Nothing Then
                        If IsNumeric(Request(Codes(x).ToLower)) Then
                            If Section(Codes(x), False).Link <> "" Then
                                _LastSection = Section(Codes(x), False)
                                Return True
                            End If
                        End If
                    End If
                Next
            End If

            'Return to a general or base page template
            If IsExist("Element", True) Then
                _LastSection = CType(_Sections(_Name.Item("Element")), Section)
                Return True
            Else
                ' Same fallback as above: an Element section returns True, otherwise the
                ' placeholder is recorded and False is returned.
                _LastSection = CType(_Sections(1), Section)
            End If
        End Function

        ''' <summary>
        ''' Lists the loaded sections in a dropdown as name and enum-value pairs and marks
        ''' SelectedItem; it has no return type and never assigns a result, so it returns Nothing.
        ''' </summary>
        Public Function FillSectionTypes(ByRef aDrop As Web.UI.WebControls.DropDownList, Optional ByVal SelectedItem As Integer = Unknown, Optional ByVal UnknownText As String = "Actual Page", _
Optional ByVal AllText As String = "", Optional ByVal PublicOnly As Boolean = False)
            Dim objCurrentType As Section
            Dim objCurItem As Web.UI.WebControls.ListItem
            Dim newItem As Web.UI.WebControls.ListItem


            If aDrop Is Nothing = False Then
                aDrop.Items.Clear()
            End If
            If AllText.Length <> 0 Then
                ' Optional catch-all entry valued -1, placed first; a SelectedItem of -1 selects
                ' it.
                newItem = New Web.UI.WebControls.ListItem(AllText, CStr(-1))
                If SelectedItem = -1 Then
                    objCurItem = newItem
                End If
                aDrop.Items.Add(newItem)
            End If
            ' Iterates through GetEnumerator, so the placeholder is visited first and is shown or
            ' skipped by the same Value and UnknownText rules as any other entry.
            For Each objcurrenttype In Me
                ' With PublicOnly set, sections whose PublicSection is False are left out.
                If objcurrenttype.PublicSection = False And PublicOnly = True Then
                    'Do not process admin types

                Else
                    ' A section valued Unknown is labelled with UnknownText instead of its name,
                    ' or left out entirely when UnknownText is empty.
                    If objCurrentType.Value = Unknown And UnknownText.Length <> 0 Then
                        'add a specific unknown type value
                        newItem = New Web.UI.WebControls.ListItem(UnknownText, CStr(objCurrentType.Value))
                        aDrop.Items.Add(newItem)
                        If SelectedItem = objCurrentType.Value Then
                            objCurItem = newItem
                        End If
                    ElseIf objCurrentType.Value = Unknown And UnknownText.Length = 0 Then
                        'Don't write anything
                    Else
                        'add a proper real value
                        newItem = New Web.UI.WebControls.ListItem(objCurrentType.Name, CStr(objCurrentType.Value))
                        aDrop.Items.Add(newItem)
                        If SelectedItem = objCurrentType.Value Then
                            objCurItem = newItem
                        End If
                    End If
                End If
            Next
            ' objCurItem is overwritten on each match, so when several entries share SelectedItem
            ' the last one is selected; nothing is selected when none match.
            If objCurItem Is Nothing = False Then
                objCurItem.Selected = True
            End If
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields sections in Collection insertion order, placeholder first.
            Return _Sections.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Releases only the tables, after which the indexers raise InvalidOperationException.
            _Sections = Nothing
            _Code = Nothing
            _Name = Nothing
            _Value = Nothing
        End Sub

        Public Sub GlobalTypeDropdown(ByVal GroupType As Integer, ByVal SelectedNumber As Integer, ByRef aDrop As System.Web.UI.WebControls.DropDownList, Optional ByVal portalID As Integer = -1, Optional ByVal FirstElement As String = "", Optional ByVal UseValue As Boolean = False, Optional ByVal UseID As Boolean = False)

            Dim aGlobalTypesDB As New GlobalTypesDB(_Connection)
            ' Global type rows for the group and portal are fetched on every call; nothing is
            ' cached in this instance.
            Dim dsData As DataSet = aGlobalTypesDB.GetGlobalTypes(GroupType, portalID, False, True)
            aGlobalTypesDB = Nothing
            Dim objCurItem As System.Web.UI.WebControls.ListItem
            Dim newItem As System.Web.UI.WebControls.ListItem
            If aDrop Is Nothing = False Then
                aDrop.Items.Clear()
            End If
            If dsData.Tables(0).Rows.Count > 0 Then
                ' FirstElement is added only when rows exist, valued -1, and a SelectedNumber of
                ' -1 selects it.
                If FirstElement.Length <> 0 Then
                    newItem = New System.Web.UI.WebControls.ListItem(FirstElement, CStr(-1))
                    If SelectedNumber = -1 Then
                        objCurItem = newItem
                    End If
                    aDrop.Items.Add(newItem)
                End If
                For iLoop As Integer = 0 To dsData.Tables(0).Rows.Count - 1
                    Try
                        ' UseValue picks the text column (aValue or Title), and UseID picks the
                        ' value column (IDGlobalTypes or aNumber).
                        If UseValue = True Then
                            If UseID = True Then
                                newItem = New System.Web.UI.WebControls.ListItem(CStr(dsData.Tables(0).Rows(iLoop).Item("aValue")), CStr(dsData.Tables(0).Rows(iLoop).Item("IDGlobalTypes"))) 'Populate dropdown with data
                            Else
                                newItem = New System.Web.UI.WebControls.ListItem(CStr(dsData.Tables(0).Rows(iLoop).Item("aValue")), CStr(dsData.Tables(0).Rows(iLoop).Item("aNumber"))) 'Populate dropdown with data
                            End If
                        Else
                            If UseID = True Then
                                newItem = New System.Web.UI.WebControls.ListItem(CStr(dsData.Tables(0).Rows(iLoop).Item("Title")), CStr(dsData.Tables(0).Rows(iLoop).Item("IDGlobalTypes"))) 'Populate dropdown with data
                            Else
                                newItem = New System.Web.UI.WebControls.ListItem(CStr(dsData.Tables(0).Rows(iLoop).Item("Title")), CStr(dsData.Tables(0).Rows(iLoop).Item("aNumber"))) 'Populate dropdown with data
                            End If
                        End If
                        ' Selection always compares against aNumber, even when UseID makes the
                        ' item value IDGlobalTypes. Example: a row with IDGlobalTypes 31 and
                        ' aNumber 2 is selected by a SelectedNumber of 2 whatever UseID says.
                        If SelectedNumber = dsData.Tables(0).Rows(iLoop).Item("aNumber") Then
                            objCurItem = newItem
                        End If
                        aDrop.Items.Add(newItem)
                    Catch ex As Exception
                        ' A row that fails, such as one holding a DBNull text, is dropped and the
                        ' loop moves on to the next.
                        Err.Clear()
                    End Try
                Next

                If Not (objCurItem Is Nothing) Then 'Set current selected item (if available)
                    objCurItem.Selected = True
                End If
                aDrop.Enabled = True
            Else
                ' With no rows, the list holds one disabled item valued -1, and FirstElement is
                ' not added.
                aDrop.Items.Add(New System.Web.UI.WebControls.ListItem("No types defined.", CStr(-1)))
                aDrop.Enabled = False 'Disable dropdownlist if there are no types defined
            End If

            dsData = Nothing
        End Sub

        ''' <summary>
        ''' Read a GlobalType
        ''' </summary>
        ''' <param name="GroupType">The group type to filter it</param>
        ''' <param name="TheID">The type id to filter by</param>
        ''' <param name="retType">The field to return</param>
        ''' <param name="PortalID">(Optional) Filter by the portalid</param>
        ''' <param name="UseID">Filter by the primary key</param>
        ''' <returns>The object requested - or -1 if not found for integers</returns>
        ''' <remarks>Return types from database</remarks>
        Public Function ReadType(ByVal GroupType As Integer, ByVal TheID As Integer, ByVal retType As GlobalType, Optional ByVal PortalID As Integer = -1, Optional ByVal UseID As Boolean = False)
            Dim aGlobalTypesDB As New GlobalTypesDB(_Connection)
            Dim dsData As DataSet = aGlobalTypesDB.GetGlobalTypes(GroupType, PortalID, False, True)
            aGlobalTypesDB = Nothing
            Dim aDV As New DataView(dsData.Tables(0))
            ' UseID filters on the primary key, otherwise on the type number. Example: TheID 4
            ' with UseID False gives the filter aNumber=4.
            If UseID Then
                aDV.RowFilter = "IDGlobalTypes=" & TheID
            Else
                aDV.RowFilter = "aNumber=" & TheID
            End If
            'If the type isn't found (and this is a Status, Priority) we still assign it a filter value
            If aDV.Count = 0 Then
                aDV.RowFilter = ""
                aDV.RowFilter = "aNumber=-1"
            End If
            If aDV.Count > 0 Then
                ' Returns the raw column value as Object, so a database null comes back as DBNull
                ' and the caller must convert it; a retType outside the listed cases makes the
                ' function return Nothing.
                Select Case retType
                    Case GlobalType.Description
                        Return aDV(0).Item("Description")
                    Case GlobalType.DisplayStats
                        Return aDV(0).Item("DisplayStats")
                    Case GlobalType.Extended
                        Return aDV(0).Item("Extended")
                    Case GlobalType.GroupType
                        Return aDV(0).Item("GroupType")
                    Case GlobalType.Icon
                        Return aDV(0).Item("imgIcon")
                    Case GlobalType.Number
                        Return aDV(0).Item("aNumber")
                    Case GlobalType.Roles
                        Return aDV(0).Item("AuthorizedRoles")
                    Case GlobalType.Title
                        Return aDV(0).Item("Title")
                    Case GlobalType.Value
                        Return aDV(0).Item("aValue")
                End Select
            Else
                ' With neither the requested row nor a -1 row, fixed defaults are returned: -1 for
                ' number, value and group type, 0 for the two flags, "SYS" for roles, and short
                ' placeholder texts otherwise.
                Select Case retType
                    Case GlobalType.Description
                        Return "Item not defined"
                    Case GlobalType.DisplayStats
                        Return 0
                    Case GlobalType.Extended
                        Return 0
                    Case GlobalType.GroupType
                        Return -1
                    Case GlobalType.Icon
                        Return ""
                    Case GlobalType.Number
                        Return -1
                    Case GlobalType.Roles
                        Return "SYS"
                    Case GlobalType.Title
                        Return "Not defined"
                    Case GlobalType.Value
                        Return -1
                End Select

            End If
            'Empty return trap
        End Function

    End Class
End Namespace
