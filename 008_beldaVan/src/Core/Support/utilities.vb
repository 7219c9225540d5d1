Imports ActiveUp.Mail.Validation
Imports PriteLix.Support
Imports Microsoft.ApplicationBlocks
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Web

Imports beldaVan.Data

Namespace Core.Support

    ''' <summary>
    ''' Every constructor asks LicenseManager.Validate for a license through the Xheo provider named
    ''' here, and Validate throws LicenseException when none can be granted. Most members read
    ''' Context, Request, Server or Application. These stay Nothing unless they are passed to a
    ''' constructor.
    ''' </summary>
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
    Public Class Utilities

#Region "Variables"

#Region "Public"

        ' The concrete type of the http-context to be used internally
        Public Context As Web.HttpContext
        ' The concrete type of the http-request class to be used internally
        Public Request As Web.HttpRequest
        ' The concrete type of the http-server to be used internally
        Public Server As Web.HttpServerUtility
        ' The concrete type of the http-application state to be used internally
        Public Application As Web.HttpApplicationState

#End Region

#Region "Shared"


#End Region

#Region "Protected"


#End Region

#Region "Private"

        Public objUtils As DBConvertNulls
        Protected _ThrowErrors As Boolean = False
        ''' <summary>
        ''' Scripts receives this instance during field initialization, before any constructor body
        ''' has assigned Context, Request or the connection.
        ''' </summary>
        Private _Scripts As New Scripts(Me)
        Private _license As System.ComponentModel.License = Nothing
        ''' <summary>
        ''' Shared view of the elements table. DeterminePortal changes its RowFilter while it works,
        ''' and ClearConfigElements walks whatever rows the view shows.
        ''' </summary>
        Friend dvElements As DataView
        ''' <summary>
        ''' The query key that GetElementsID's pattern and DeterminePortal look for.
        ''' </summary>
        Friend _ElementsCode As String = "elid"

#End Region
#End Region

#Region "Delegates"
        ''' <summary>
        ''' Raised only through RaiseError; with no handler attached, nothing happens.
        ''' </summary>
        Public Event ErrorMessage(ByVal sender As Object, ByVal ex As Exception)
        Protected Sub RaiseError(ByVal sender As Object, ByVal ex As Exception)
            RaiseEvent ErrorMessage(sender, ex)
        End Sub

        ''' <summary>
        ''' Handlers return their results through rateCount and OutputText, which are ByRef.
        ''' </summary>
        Public Event RequestRatings(ByVal ItemID As Integer, ByVal ItemType As Integer, ByVal ReturnType As Integer, ByRef rateCount As Integer, ByVal ShowAll As Boolean, ByRef OutputText As String)
#End Region

#Region "Methods"

#Region "Public"

        ''' <summary>
        ''' Returns the number after "elid=" in tString, or -1 when there is none. For
        ''' "page.aspx?elid=42&amp;x=1", the match is "?elid=42" and the result 42.
        ''' </summary>
        Public Shared Function GetElementsID(ByVal tString As String) As Integer
            ' \W requires a non-word character before "elid=", so a string starting with "elid=",
            ' or containing "xelid=", does not match. The match is case-sensitive.
            Dim myRegEx As New Regex("\W(elid=)\d+")
            Dim theElID As String = myRegEx.Match(tString).Value
            If Not theElID Is Nothing AndAlso theElID.Length > 0 Then
                ' A digit run beyond Int32 range makes CInt throw to the caller.
                Return CInt(theElID.Split("=")(1))
            Else
                Return -1
            End If
        End Function

        ''' <summary>
        ''' A Unit built from an Integer is in pixels.
        ''' </summary>
        Function SetUnit(ByVal aInt As Integer) As System.Web.UI.WebControls.Unit
            Return New System.Web.UI.WebControls.Unit(aInt)
        End Function
        ''' <summary>
        ''' A string such as "50%" or "10px" is parsed, and an unparseable string throws.
        ''' </summary>
        Function SetUnit(ByVal aString As String) As System.Web.UI.WebControls.Unit
            Return New System.Web.UI.WebControls.Unit(aString)
        End Function

        ''' <summary>
        ''' Keeps only rows whose DateField falls on the same calendar day as DateFilter, removing
        ''' the rest from aDataTable itself; times of day are ignored. A Nothing table returns True.
        ''' </summary>
        Function FilterDate(ByRef aDataTable As DataTable, ByVal DateFilter As Date, Optional ByVal DateField As String = "LastUpdated") As Boolean

            Dim iCount As Integer
            If aDataTable Is Nothing Then Return True
            Try
                Dim aDataView As New DataView(aDataTable)
                ' Walks backwards so that removing the current row only shifts positions already
                ' visited.
                For iCount = aDataView.Count - 1 To 0 Step -1
                    Dim aDR As DataRowView = aDataView.Item(iCount)
                    ' Check the date first
                    If DateDiff(DateInterval.Day, CDate(aDR.Item(DateField)), DateFilter) = 0 Then
                        ' Check day
                        If CDate(aDR.Item(DateField)).Day = DateFilter.Day Then ' Keep the rows
                        Else ' Delete the Rows.
                            aDataTable.Rows.Remove(aDR.Row)
                        End If
                    Else
                        aDataTable.Rows.Remove(aDR.Row)
                    End If
                Next

                Return True
            Catch ex As Exception
                ' A value CDate cannot read throws inside the loop. Rows removed before that point
                ' stay removed, and the function returns False.
                ExceptionManager.Publish(ex)
            End Try
        End Function

        Private Sub BuildTypeStructure(ByRef controlDataset As DataSet, Optional ByVal IncludeInt As Boolean = True)
            Try
                ' **** Build its structure
                controlDataset = New DataSet
                ' Build the main table from the Control Dataset
                Dim tempTable As DataTable = controlDataset.Tables.Add("Types")
                ' Add the Primary Key Column
                Dim TitleCol As DataColumn = tempTable.Columns.Add("Title", Type.GetType("System.String"))
                tempTable.Columns.Add("New", Type.GetType("System.Int32"))
                tempTable.Columns.Add("Off", Type.GetType("System.Int32"))
                If IncludeInt Then tempTable.Columns.Add("Int", Type.GetType("System.Int32"))
                tempTable.Columns.Add("Ext", Type.GetType("System.Int32"))
                ' Set the primary Key
                tempTable.PrimaryKey = New DataColumn() {TitleCol}
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds controlDataset as a "Types" table with one row per row of aDS's first table.
        ''' Returns False only when the whole pass fails; individual bad rows are skipped silently.
        ''' </summary>
        Function BuildTypeDS(ByRef aDS As DataSet, _
            ByRef controlDataset As DataSet, _
            ByVal currentEnum As Integer, _
            Optional ByVal SkipNeg As Boolean = False, _
            Optional ByVal IncludeInt As Boolean = True, _
            Optional ByVal ObeyIgnore As Boolean = True) As Boolean
            ' Build the type structure
            Dim retVal As Boolean = True
            Dim rowCount As Integer
            Try
                ' The structure is always built with the Int column. IncludeInt only decides
                ' whether that column is filled, so with False it stays DBNull.
                BuildTypeStructure(controlDataset, True)
                If aDS.Tables(0).Rows.Count > 0 Then
                    Dim newRow As DataRow
                    For rowCount = 0 To aDS.Tables(0).Rows.Count - 1
                        Try
                            ' And and Or evaluate both sides, so aNumber is compared even when
                            ' SkipNeg is False. A row whose aNumber cannot be compared throws, and
                            ' the inner Catch drops it. With SkipNeg, rows whose aNumber is -1 or
                            ' less are left out.
                            If (SkipNeg And aDS.Tables(0).Rows(rowCount)("aNumber") > -1) Or (Not SkipNeg) Then
                                Dim intnew As Integer
                                Dim intoff As Integer
                                Dim intint As Integer
                                Dim intext As Integer

                                newRow = controlDataset.Tables("Types").NewRow
                                ' Title is the primary key, and what is compared is the formatted
                                ' text: HTML stripped, each word cut to 10 characters. Two values
                                ' that format alike collide, and the inner Catch drops the second
                                ' row.
                                newRow("Title") = FormatText(aDS.Tables(0).Rows(rowCount)("aValue"), 10, True)
                                ' intnew, intoff, intint and intext are filled by reference for
                                ' the row's aNumber.
                                SectionTypes(currentEnum).GetSectionCount(aDS.Tables(0).Rows(rowCount)("aNumber"), _
                                intnew, intoff, intint, intext, False, ObeyIgnore)
                                newRow("New") = intnew
                                newRow("Off") = intoff
                                If IncludeInt Then newRow("Int") = intint
                                newRow("Ext") = intext
                                controlDataset.Tables("Types").Rows.Add(newRow)
                            End If
                        Catch
                            Err.Clear()
                        End Try
                    Next
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                retVal = False
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' Every date and counter column is created through here with a default, so a cell that no
        ''' source row fills reads 0 instead of DBNull. aType must be a name Type.GetType can
        ''' resolve, such as "System.Int32".
        ''' </summary>
        Private Sub AddField(ByVal tTable As DataTable, ByVal Name As String, ByVal aType As String, ByVal DefaultVal As Object)
            Dim aCol As DataColumn
            aCol = tTable.Columns.Add(Name, Type.GetType(aType))
            aCol.DefaultValue = DefaultVal
        End Sub

        ''' <summary>
        ''' Builds an empty "Dates" table whose key and value columns depend on StructType,
        ''' replacing whatever controlDataset held. On failure the error is published and the caller
        ''' keeps a partly built table.
        ''' </summary>
        Private Sub BuildDateStructure(ByVal StructType As DateTypes, ByRef controlDataset As DataSet, Optional ByVal maxDate As Integer = 0, Optional ByVal minDate As Integer = 0)
            Try
                ' **** Build its structure
                controlDataset = New DataSet()
                ' Build the main table from the Control Dataset
                Dim tempTable As DataTable = controlDataset.Tables.Add("Dates")

                Select Case StructType
                    ' BuildDateDS and BuildPreDateDS write counts by column ordinal. The key
                    ' column must therefore stay at ordinal 0 and the value columns in this order:
                    ' here aHour 1 lands in "1am", 12 in "12pm" and 24 in "12am".
                    Case DateTypes.Hour
                        ' Add the Primary Key Column
                        Dim Holdercol As DataColumn = tempTable.Columns.Add("Day", Type.GetType("System.String"))
                        ' Add the rest of the columns
                        AddField(tempTable, "1am", "System.Int32", 0)
                        AddField(tempTable, "2am", "System.Int32", 0)
                        AddField(tempTable, "3am", "System.Int32", 0)
                        AddField(tempTable, "4am", "System.Int32", 0)
                        AddField(tempTable, "5am", "System.Int32", 0)
                        AddField(tempTable, "6am", "System.Int32", 0)
                        AddField(tempTable, "7am", "System.Int32", 0)
                        AddField(tempTable, "8am", "System.Int32", 0)
                        AddField(tempTable, "9am", "System.Int32", 0)
                        AddField(tempTable, "10am", "System.Int32", 0)
                        AddField(tempTable, "11am", "System.Int32", 0)
                        AddField(tempTable, "12pm", "System.Int32", 0)
                        AddField(tempTable, "1pm", "System.Int32", 0)
                        AddField(tempTable, "2pm", "System.Int32", 0)
                        AddField(tempTable, "3pm", "System.Int32", 0)
                        AddField(tempTable, "4pm", "System.Int32", 0)
                        AddField(tempTable, "5pm", "System.Int32", 0)
                        AddField(tempTable, "6pm", "System.Int32", 0)
                        AddField(tempTable, "7pm", "System.Int32", 0)
                        AddField(tempTable, "8pm", "System.Int32", 0)
                        AddField(tempTable, "9pm", "System.Int32", 0)
                        AddField(tempTable, "10pm", "System.Int32", 0)
                        AddField(tempTable, "11pm", "System.Int32", 0)
                        AddField(tempTable, "12am", "System.Int32", 0)
                        ' Set the primary Key
                        tempTable.PrimaryKey = New DataColumn() {Holdercol}
                    ' Ordinal n is the column named n, so aDay 15 fills "15".
                    Case DateTypes.Day
                        ' Add the Primary Key Column
                        Dim Holdercol As DataColumn = tempTable.Columns.Add("Month", Type.GetType("System.String"))
                        ' Add the rest of the columns
                        AddField(tempTable, "1", "System.Int32", 0)
                        AddField(tempTable, "2", "System.Int32", 0)
                        AddField(tempTable, "3", "System.Int32", 0)
                        AddField(tempTable, "4", "System.Int32", 0)
                        AddField(tempTable, "5", "System.Int32", 0)
                        AddField(tempTable, "6", "System.Int32", 0)
                        AddField(tempTable, "7", "System.Int32", 0)
                        AddField(tempTable, "8", "System.Int32", 0)
                        AddField(tempTable, "9", "System.Int32", 0)
                        AddField(tempTable, "10", "System.Int32", 0)
                        AddField(tempTable, "11", "System.Int32", 0)
                        AddField(tempTable, "12", "System.Int32", 0)
                        AddField(tempTable, "13", "System.Int32", 0)
                        AddField(tempTable, "14", "System.Int32", 0)
                        AddField(tempTable, "15", "System.Int32", 0)
                        AddField(tempTable, "16", "System.Int32", 0)
                        AddField(tempTable, "17", "System.Int32", 0)
                        AddField(tempTable, "18", "System.Int32", 0)
                        AddField(tempTable, "19", "System.Int32", 0)
                        AddField(tempTable, "20", "System.Int32", 0)
                        AddField(tempTable, "21", "System.Int32", 0)
                        AddField(tempTable, "22", "System.Int32", 0)
                        AddField(tempTable, "23", "System.Int32", 0)
                        AddField(tempTable, "24", "System.Int32", 0)
                        AddField(tempTable, "25", "System.Int32", 0)
                        AddField(tempTable, "26", "System.Int32", 0)
                        AddField(tempTable, "27", "System.Int32", 0)
                        AddField(tempTable, "28", "System.Int32", 0)
                        AddField(tempTable, "29", "System.Int32", 0)
                        AddField(tempTable, "30", "System.Int32", 0)
                        AddField(tempTable, "31", "System.Int32", 0)
                        ' Set the primary Key
                        tempTable.PrimaryKey = New DataColumn() {Holdercol}
                    ' aDay 1 fills "Mon" and 7 fills "Sun", so the data must number weekdays
                    ' starting from Monday.
                    Case DateTypes.Week
                        ' Add the Primary Key Column
                        Dim Holdercol As DataColumn = tempTable.Columns.Add("Week", Type.GetType("System.String"))
                        ' Add the rest of the columns
                        AddField(tempTable, "Mon", "System.Int32", 0)
                        AddField(tempTable, "Tue", "System.Int32", 0)
                        AddField(tempTable, "Wed", "System.Int32", 0)
                        AddField(tempTable, "Thu", "System.Int32", 0)
                        AddField(tempTable, "Fri", "System.Int32", 0)
                        AddField(tempTable, "Sat", "System.Int32", 0)
                        AddField(tempTable, "Sun", "System.Int32", 0)
                        ' Set the primary Key
                        tempTable.PrimaryKey = New DataColumn() {Holdercol}
                    ' aMonth 1 fills "Jan" and 12 fills "Dec".
                    Case DateTypes.Month
                        ' Add the Primary Key Column
                        Dim Holdercol As DataColumn = tempTable.Columns.Add("Year", Type.GetType("System.String"))
                        ' Add the rest of the columns
                        AddField(tempTable, "Jan", "System.Int32", 0)
                        AddField(tempTable, "Feb", "System.Int32", 0)
                        AddField(tempTable, "Mar", "System.Int32", 0)
                        AddField(tempTable, "Apr", "System.Int32", 0)
                        AddField(tempTable, "May", "System.Int32", 0)
                        AddField(tempTable, "Jun", "System.Int32", 0)
                        AddField(tempTable, "Jul", "System.Int32", 0)
                        AddField(tempTable, "Aug", "System.Int32", 0)
                        AddField(tempTable, "Sep", "System.Int32", 0)
                        AddField(tempTable, "Oct", "System.Int32", 0)
                        AddField(tempTable, "Nov", "System.Int32", 0)
                        AddField(tempTable, "Dec", "System.Int32", 0)
                        ' Set the primary Key
                        tempTable.PrimaryKey = New DataColumn() {Holdercol}
                    ' Every other type gets one column per year, named by the year, from minDate
                    ' to maxDate inclusive. A 0 for either bound means the current year, so the
                    ' defaults give a single column. If minDate exceeds maxDate, no year columns
                    ' are added.
                    Case Else
                        If minDate = 0 Then minDate = Now.Year
                        If maxDate = 0 Then maxDate = Now.Year
                        ' Add the HoldID
                        Dim HolderCol As DataColumn = tempTable.Columns.Add("All", Type.GetType("System.String"))
                        For index As Integer = minDate To maxDate
                            ' Add the rest of the columns
                            AddField(tempTable, index.ToString(), "System.Int32", 0)
                        Next
                        ' Set the primary Key
                        tempTable.PrimaryKey = New DataColumn() {HolderCol}
                End Select
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a Month table with two rows, the current year first and then the previous one.
        ''' Each row holds per-month totals from the section selected by currentEnum.
        ''' </summary>
        Function BuildPreDateDS(ByRef controlDataset As DataSet, _
                                ByVal currentEnum As Integer, _
                                Optional ByVal IsRequest As Boolean = False, _
                                Optional ByVal ObeyIgnore As Boolean = True) As Boolean
            ' Build the day structure
            Dim retVal As Boolean = True
            Try
                BuildDateStructure(DateTypes.Month, controlDataset)

                ' Now add the infor for the pre sections
                Dim yCount As Integer
                ' The bounds are read once, so the loop runs exactly twice.
                For yCount = Now.Year To Now.Year - 1 Step -1
                    Dim aDS As DataSet
                    Try
                        Dim newRow As DataRow

                        newRow = controlDataset.Tables("Dates").NewRow()
                        newRow("Year") = yCount.ToString

                        If IsRequest Then
                            ' Day and month are both 1, so this parse gives January 1 whatever the
                            ' current culture's date order.
                            aDS = SectionTypes(currentEnum).GetSectionRequest(2, CDate("1/1/" & yCount), 0, ObeyIgnore)
                        Else
                            aDS = SectionTypes(currentEnum).GetSectionSubmit(yCount, True)
                        End If

                        If aDS.Tables(0).Rows.Count > 0 Then
                            Dim tCount As Integer
                            ' process for each row that matches the current date being cycled through
                            For tCount = 0 To aDS.Tables(0).Rows.Count - 1
                                Try
                                    ' aMonth is used as a column ordinal: 1 fills "Jan", 12 fills
                                    ' "Dec".
                                    newRow(CInt(aDS.Tables(0).Rows(tCount)("aMonth"))) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                Catch
                                    Err.Clear()
                                End Try
                            Next
                        End If
                        ' A year whose fetch fails is caught below before reaching this line. That
                        ' year's row is left out entirely rather than added as zeros.
                        controlDataset.Tables("Dates").Rows.Add(newRow)
                    Catch
                        Err.Clear()
                    End Try

                Next
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
                retVal = False
            End Try

            Return retVal
        End Function

        Function BuildDateDS(ByVal StructType As DateTypes, _
                                ByRef aDS As DataSet, _
                                ByRef controlDataset As DataSet, _
                                Optional ByVal Title As String = "", _
                                Optional ByVal maxDate As Integer = 0, _
                                Optional ByVal minDate As Integer = 0, _
                                Optional ByVal useValue As Boolean = False) As Boolean
            ' Build the day structure
            Dim retVal As Boolean = True
            Dim tCount As Integer
            Try

                ' The structure is built only when controlDataset is Nothing. Repeated calls with
                ' the same dataset therefore each append one row to the existing table. StructType
                ' must match that table, and maxDate and minDate are ignored after the first call.
                If controlDataset Is Nothing Then BuildDateStructure(StructType, controlDataset, maxDate, minDate)

                Dim newRow As DataRow

                newRow = controlDataset.Tables("Dates").NewRow()

                Select Case StructType
                    Case DateTypes.Day
                        newRow("Month") = Title
                    Case DateTypes.Hour
                        newRow("Day") = Title
                    Case DateTypes.Month
                        newRow("Year") = Title
                    Case DateTypes.Week
                        newRow("Week") = Title
                    Case Else
                        newRow("All") = Title
                End Select

                ' aDS must hold at least one table. Nothing, or a dataset with no tables, throws
                ' and the call returns False.
                If aDS.Tables(0).Rows.Count > 0 Then
                    ' process for each row that matches the current date being cycled through
                    For tCount = 0 To aDS.Tables(0).Rows.Count - 1
                        Try

                            ' With useValue, theValue names the target column for Year. For the
                            ' other types it is passed to Item untyped, so a number picks the
                            ' column by ordinal and a string picks it by name.
                            If useValue Then
                                Select Case StructType
                                    Case DateTypes.Year
                                        newRow(aDS.Tables(0).Rows(tCount)("theValue").ToString()) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                    Case DateTypes.Month, DateTypes.Day, DateTypes.Week, DateTypes.Hour
                                        newRow.Item(aDS.Tables(0).Rows(tCount)("theValue")) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                End Select
                            Else
                                ' Without useValue, the part field is a column ordinal, as laid
                                ' out in BuildDateStructure. For Year, the aYear text must match a
                                ' column made from minDate to maxDate.
                                Select Case StructType
                                    Case DateTypes.Day
                                        newRow(CInt(aDS.Tables(0).Rows(tCount)("aDay"))) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                    Case DateTypes.Hour
                                        newRow(CInt(aDS.Tables(0).Rows(tCount)("aHour"))) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                    Case DateTypes.Month
                                        newRow(CInt(aDS.Tables(0).Rows(tCount)("aMonth"))) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                    Case DateTypes.Week
                                        newRow(CInt(aDS.Tables(0).Rows(tCount)("aDay"))) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                    Case Else
                                        newRow(aDS.Tables(0).Rows(tCount)("aYear").ToString()) = DBConvertNulls.CDBNull(aDS.Tables(0).Rows(tCount)("theTotal"), DBConvertNulls.DBDataTypes.intNull)
                                End Select
                            End If

                        Catch
                            ' A source row whose target column is missing, or whose total will not
                            ' convert, is skipped alone; the rest of the row is still filled.
                            Err.Clear()
                        End Try
                    Next

                End If

                ' Title is the primary key. A second call with the same Title throws here, and the
                ' outer Catch publishes it and returns False without adding the row.
                controlDataset.Tables("Dates").Rows.Add(newRow)

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
                retVal = False
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' Used to return the present license information for a given component.
        ''' </summary>
        Public ReadOnly Property LicenseInfo() As Xheo.Licensing.ExtendedLicense
            Get
                Return _license
            End Get
        End Property
        ''' <summary>
        ''' System operations, and callers in the SYS or REV roles, are written with -2 in the fifth
        ''' argument; everyone else gets 0. The time is always Now and Connection must be set. True
        ''' only when AddReviewer returns a positive value; exceptions go to the caller.
        ''' </summary>
        Function RecordOperation( _
        ByVal ElementsID As Integer, _
        ByVal UsersID As Integer, _
        ByVal Operation As OperationFunction, _
        Optional ByVal ModulesID As Integer = -1, _
        Optional ByVal Notes As String = "") As Boolean
            Dim aRevDB As New beldaVan.Data.ReviewerDB(Connection)
            If Operation = OperationFunction.System Then
                If aRevDB.AddReviewer(Now, ElementsID, UsersID, Operation, -2, Notes, 1, ModulesID) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                If beldaVan.Security.UserProfile.IsInRoles("SYS,REV") Then
                    If aRevDB.AddReviewer(Now, ElementsID, UsersID, Operation, -2, Notes, 1, ModulesID) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    If aRevDB.AddReviewer(Now, ElementsID, UsersID, Operation, 0, Notes, 1, ModulesID) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If

        End Function

        ''' <summary>
        ''' A missing table name or a failing filter gives False. Unlike HasRow, True does not mean
        ''' the view has rows. When the filter expression is invalid, aDV already holds the
        ''' unfiltered view by the time False comes back.
        ''' </summary>
        Overloads Shared Function ReadRow(ByRef aDS As DataSet, _
            ByRef aDV As DataView, _
            ByVal TableIndex As String, _
            Optional ByVal Filter As String = "") As Boolean
            Try
                If Not aDS Is Nothing AndAlso Not aDS.Tables(TableIndex) Is Nothing Then
                    aDV = New DataView(aDS.Tables(TableIndex))
                    If Filter Is Nothing Then Filter = ""
                    If Filter.Length > 0 Then
                        aDV.RowFilter = Filter
                    End If
                    Return True
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' True only when the filtered view has at least one row. An out-of-range TableIndex or an
        ''' invalid filter gives False.
        ''' </summary>
        Overloads Shared Function HasRow(ByRef aDS As DataSet, _
                    ByRef aDV As DataView, _
                    Optional ByVal TableIndex As Integer = 0, _
                    Optional ByVal Filter As String = "") As Boolean
            Try
                If Not aDS Is Nothing AndAlso Not aDS.Tables(TableIndex) Is Nothing Then
                    aDV = New DataView(aDS.Tables(TableIndex))
                    If Filter Is Nothing Then Filter = ""
                    If Filter.Length > 0 Then
                        aDV.RowFilter = Filter
                    End If
                    If aDV.Count > 0 Then
                        Return True
                    End If
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Looks the table up by index; an index past the last table gives False.
        ''' </summary>
        Overloads Shared Function ReadRow(ByRef aDS As DataSet, _
            ByRef aDV As DataView, _
            Optional ByVal TableIndex As Integer = 0, _
            Optional ByVal Filter As String = "") As Boolean
            Try
                If Not aDS Is Nothing AndAlso Not aDS.Tables(TableIndex) Is Nothing Then
                    aDV = New DataView(aDS.Tables(TableIndex))
                    If Filter Is Nothing Then Filter = ""
                    If Filter.Length > 0 Then
                        aDV.RowFilter = Filter
                    End If
                    Return True
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' RowIndex is zero-based in the table's default order. aDR is left unchanged when that row
        ''' does not exist.
        ''' </summary>
        Overloads Shared Function ReadRow(ByRef aDS As DataSet, _
        ByRef aDR As DataRowView, _
        Optional ByVal RowIndex As Integer = 0, _
        Optional ByVal TableIndex As Integer = 0) As Boolean
            Try
                ' Check the dataset for a table and data
                If Not aDS Is Nothing AndAlso Not aDS.Tables(TableIndex) Is Nothing Then
                    ' Check for a number of rows based on the RowIndex
                    Dim aView As New DataView(aDS.Tables(TableIndex))
                    If aView.Count > RowIndex Then
                        aDR = aView.Item(RowIndex)
                        Return True
                    End If
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Returns this assembly's version as "major.minor.build.revision". When aVersion is given,
        ''' its "beldavan" entry is set to the same text first.
        ''' </summary>
        Shared Function GetVersion(Optional ByRef aVersion As versionValues = Nothing) As String
            ' Set the major/minor version being submitted
            If Not aVersion Is Nothing Then aVersion("beldavan").SetVersion(Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), True)
            ' Return the current version
            Return Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        End Function

        ''' <summary>
        ''' Anything IsNumeric accepts is converted, so "2.5" gives 2 and "3.5" gives 4 by
        ''' half-to-even rounding, and a value outside Int32 throws. DBNull and non-numeric text
        ''' give returnVal.
        ''' </summary>
        Overloads Shared Function ReturnInt(ByRef obj As Object, Optional ByVal returnVal As Integer = -1) As Integer
            If obj Is Nothing Then Return returnVal
            If IsNumeric(obj) Then Return CInt(obj)
            Return returnVal
        End Function

        ''' <summary>
        ''' Returns Nothing when aDrop is Nothing or the conversion fails.
        ''' </summary>
        Overloads Shared Function ReturnHashTable(ByRef aDrop As SerialHashTable) As Hashtable
            Try
                ' Now Add it
                Return aDrop.ToHashtable
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Numeric values become Integer keys, so lookups must use 5, not "5". The first item wins
        ''' when values repeat, and "1.6" is stored under 2. An overflowing value stops the loop,
        ''' and what was collected so far is returned.
        ''' </summary>
        Overloads Shared Function ReturnHashTable(ByRef aDrop As Web.UI.WebControls.DropDownList) As Hashtable
            Dim newHash As New Hashtable
            Try
                Dim aLI As Web.UI.WebControls.ListItem
                Dim theVal As Object
                ' Loop through the Integer keys first.
                For Each aLI In aDrop.Items
                    ' Now Add it
                    If IsNumeric(aLI.Value) Then
                        theVal = CInt(aLI.Value)
                    Else
                        theVal = aLI.Value
                    End If
                    If Not newHash.ContainsKey(theVal) Then newHash.Add(theVal, aLI.Text)
                Next
            Catch ex As Exception

            End Try
            Return newHash
        End Function


        ''' <summary>
        ''' Adds the html help icon to a link object
        ''' </summary>
        ''' <param name="aLink">The link being set with image information</param>
        Function ReturnHelpEditLink(ByRef aLink As Web.UI.WebControls.HyperLink) As Boolean
            Try
                If aLink Is Nothing Then Return False
                ' The link works only on a page that defines launchEditHelp.
                aLink.NavigateUrl = "javascript:launchEditHelp();"
                aLink.ImageUrl = BuildImagePath("admin/help.gif")
                aLink.ToolTip = "View the latest help online at beldaVan.com"
                aLink.Visible = True
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds the html help icon to a link object
        ''' </summary>
        ''' <param name="aLink">The link being set with image information</param>
        Function ReturnHelpLink(ByRef aLink As Web.UI.WebControls.HyperLink, ByVal mdGUID As String) As Boolean
            Try
                If aLink Is Nothing Then Return False
                ' mdGUID is placed inside single quotes in the call to launchHelp.
                aLink.NavigateUrl = "javascript:launchHelp('" & mdGUID & "');"
                aLink.ImageUrl = BuildImagePath("admin/modhelp.gif")
                aLink.ToolTip = "View the latest help online at beldaVan.com"
                aLink.Visible = True
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Property Scripts() As Scripts
            Get
                Return _Scripts
            End Get
            Set(ByVal Value As Scripts)
                _Scripts = Value
            End Set
        End Property

#End Region

#Region "Protected"

        ''' <summary>
        ''' Releases the license once; clearing the field makes a second call do nothing.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub
#End Region

#Region "Private"

#End Region
#End Region

#Region "Properties"

#Region "Shared"


#End Region

#Region "Public"


#End Region

#Region "Protected"

        Public Property Connection() As String
            Get
                Return mConnection
            End Get
            Set(ByVal Value As String)
                mConnection = Value
            End Set
        End Property

        Friend mConnection As String = ""

#End Region

#Region "Private"


#End Region

#End Region

#Region "Delegates"


#End Region

#Region "Methods"

#Region "New"

        Sub New()
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
        End Sub

        '' <summary>
        '' Create a new instance using your custom string.
        '' </summary>
        '' <param name = "theConnection"></param>
        '' <remarks></remarks>
        Sub New(ByVal theConnection As String)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            mConnection = theConnection
        End Sub

        '' <summary>
        '' If you want to create a seperate instance... whould be good.
        '' Just simply pass your writer used for the db...
        '' </summary>
        '' <param name = "theRequest"></param>
        '' <remarks></remarks>
        Sub New(ByRef theRequest As System.Web.HttpRequest)
            ' With only a request, Context stays Nothing, so members that read Context.Items fail
            ' or fall back to their error results.
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            Request = theRequest
        End Sub

        Sub New(ByRef theContext As System.Web.HttpContext)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            Context = theContext
        End Sub

        Sub New(ByVal theConnection As String, ByRef theContext As System.Web.HttpContext)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            mConnection = theConnection
            Context = theContext
        End Sub

        '' <summary>
        '' If you want to create a seperate instance... whould be good.
        '' Just simply pass your writer used for the db...
        '' </summary>
        '' <param name = "theRequest"></param>
        '' <remarks></remarks>
        Sub New(ByVal theConnection As String, ByRef theRequest As System.Web.HttpRequest)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            mConnection = theConnection
            Request = theRequest
        End Sub

        Sub New(ByVal theConnection As String, ByRef theContext As System.Web.HttpContext, ByRef theRequest As System.Web.HttpRequest)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            mConnection = theConnection
            Context = theContext
            Request = theRequest
        End Sub

        Sub New(ByVal theConnection As String, ByRef theContext As System.Web.HttpContext, ByRef theRequest As System.Web.HttpRequest, ByRef theApp As System.Web.HttpApplicationState, ByRef theServer As System.Web.HttpServerUtility)
            MyBase.New()
            _license = ComponentModel.LicenseManager.Validate(GetType(Utilities), Me)
            mConnection = theConnection
            Context = theContext
            Request = theRequest
            Application = theApp
            Server = theServer
        End Sub

#End Region

#Region "Cache"
        ''' <summary>
        ''' Removes from exactly one store. A missing Application or Context makes the call return
        ''' False.
        ''' </summary>
        Overloads Function ClearCache(ByVal Key As String, ByVal IsApplication As Boolean) As Boolean
            Try
                If IsApplication Then
                    Application.Remove(Key)
                Else
                    Context.Cache.Remove(Key)
                End If
                Return True
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' The purpose of this overload is to handle a sqlreader that is sent and return a filled dataset.
        ''' If there is cache , then send back a disconnected dataset, so you don't have to refill your
        ''' dataset all over again.
        ''' </summary>
        ''' <param name="Key"></param>
        ''' <param name="aSqlDataReader"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Function StoreAllCache(ByVal Key As String, _
                                         ByRef aSqlDataReader As System.Data.SqlClient.SqlDataReader, _
                                         ByVal ForceCacheTime As Integer, _
                                         Optional ByVal UpdateIfPresent As Boolean = False, _
                                         Optional ByRef tDataSet As DataSet = Nothing) As DataSet

            'Key param is name of the Session variable for caching the merged dataset
            ' if forcecachetime is 0, will not cache... not sure if thats the correct assumption here...

            Try
                ' Send back a disconnected dataset, so you don't have to refill your
                ' dataset all over again.
                If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then
                    ' A cached copy is returned without touching the reader, which the Finally
                    ' still closes.
                    Return tDataSet
                End If
                ' Create a dataset to receive the reader data

                tDataSet = convertFullReaderToDataSet(aSqlDataReader)
                Select Case ForceCacheTime
                    Case 0
                    Case -1
                        Application.Set(Key, tDataSet)
                    Case Else
                        ' Expiry is absolute, ForceCacheTime minutes ahead; TimeSpan.Zero turns
                        ' sliding expiry off. A value of 0 builds the dataset without caching it,
                        ' and -1 keeps it in Application state with no expiry.
                        Context.Cache.Insert(Key, tDataSet, Nothing, DateTime.Now.AddMinutes(ForceCacheTime), TimeSpan.Zero)
                End Select
            Catch
            Finally
                ' The reader is closed on every path, including the early return and swallowed
                ' errors.
                If Not aSqlDataReader Is Nothing Then aSqlDataReader.Close()
            End Try
            ' After a swallowed error this returns whatever tDataSet held, which may be Nothing.
            Return tDataSet


        End Function

        Overloads Function StoreCache(ByVal Key As String, _
                                        ByRef aSqlDataReader As System.Data.SqlClient.SqlDataReader, _
                                        ByVal ForceCacheTime As Integer, _
                                        Optional ByVal onlyCurrent As Boolean = True, _
                                        Optional ByVal CloseReader As Boolean = False, _
                                        Optional ByVal UpdateIfPresent As Boolean = False, _
                                        Optional ByRef tDataSet As DataSet = Nothing) As Boolean

            'Key param is name of the Session variable for caching the merged dataset
            ' if forcecachetime is 0, will not cache... not sure if thats the correct assumption here...


            If Application Is Nothing Then Return False
            ' 0 means "do not cache" and counts as success. Neither the reader nor tDataSet is
            ' touched.
            If ForceCacheTime = 0 Then Return True
            Try
                ' onlyCurrent copies only the row the reader is on, so the caller must already
                ' have called Read. The full form reads every remaining row.
                If onlyCurrent Then ' For Just Populated Current Dataset
                    ' False here does not mean failure. It means a cached entry exists,
                    ' UpdateIfPresent is off, and tDataSet now holds a copy of that entry.
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet = convertCurrentReaderToDataSet(aSqlDataReader)
                    If ForceCacheTime = -1 Then
                        Application.Set(Key, tDataSet)
                    Else
                        ' In this overload ForceCacheTime counts seconds. The DataTable, DataSet,
                        ' object and StoreAllCache overloads count minutes.
                        Context.Cache.Insert(Key, tDataSet, Nothing, DateTime.Now.AddSeconds(ForceCacheTime), TimeSpan.Zero)
                    End If
                Else
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet = convertFullReaderToDataSet(aSqlDataReader)
                    If ForceCacheTime = -1 Then
                        Application.Set(Key, tDataSet)
                    Else
                        Context.Cache.Insert(Key, tDataSet, Nothing, DateTime.Now.AddSeconds(ForceCacheTime), TimeSpan.Zero)
                    End If
                End If

                Try
                    ' The reader is closed only on request and only after caching succeeded. An
                    ' exception earlier in the Try leaves it open.
                    If CloseReader Then
                        aSqlDataReader.Close()
                    End If
                Catch ex As Exception

                End Try

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Overloads Function StoreCache(ByVal Key As String, ByRef aDataTable As DataTable, ByVal ForceCacheTime As Integer, Optional ByVal onlyRecordID As Integer = 0, Optional ByVal UpdateIfPresent As Boolean = False, Optional ByRef tDataSet As DataSet = Nothing) As Boolean

            'Key param is name of the Session variable for caching the merged dataset
            ' if forcecachetime is 0, will not cache... not sure if thats the correct assumption here...

            ' Check the application
            If Application Is Nothing Then Return False
            ' check cache time
            If ForceCacheTime = 0 Then Return True
            Try
                ' A new DataSet replaces the caller's reference first. What gets cached is always
                ' a clone or copy, so later edits to aDataTable do not reach it.
                tDataSet = New DataSet
                ' onlyRecordID is tested as a Boolean, so any non-zero id selects the
                ' single-record form.
                If onlyRecordID Then ' For Just Populated Current Dataset
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet.Tables.Add(aDataTable.Clone)
                    Dim tDataView As New DataView(aDataTable)
                    ' The first column is taken as the numeric record id: onlyRecordID 7 on a
                    ' table whose first column is "ID" filters "ID=7". When no row matches,
                    ' tDataView(0) throws and the call returns False.
                    tDataView.RowFilter = tDataView.Table.Columns(0).ColumnName & "=" & onlyRecordID
                    tDataSet.Tables(0).ImportRow(tDataView(0).Row)
                Else
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet.Tables.Add(aDataTable.Copy)
                End If

                If ForceCacheTime = -1 Then
                    Application.Set(Key, tDataSet)
                Else
                    Context.Cache.Insert(Key, tDataSet, Nothing, DateTime.Now.AddMinutes(ForceCacheTime), TimeSpan.Zero)
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Overloads Function StoreCache(ByVal Key As String, ByRef aDataSet As DataSet, Optional ByVal ForceCacheTime As Integer = -1, Optional ByVal onlyRecordID As Integer = 0, Optional ByVal UpdateIfPresent As Boolean = False, _
            Optional ByRef tDataSet As DataSet = Nothing) As Boolean

            'Key param is name of the Session variable for caching the merged dataset
            ' if forcecachetime is 0, will not cache... not sure if thats the correct assumption here...


            If Application Is Nothing Then Return False
            If ForceCacheTime = 0 Then Return True
            Try
                ' Any non-zero onlyRecordID selects the single-record form.
                If onlyRecordID Then ' For Just Populated Current Dataset
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet = aDataSet.Clone
                    ' Clone copies the schema of every table, but only the first table receives
                    ' the record.
                    Dim tDataView As New DataView(aDataSet.Tables(0))
                    tDataView.RowFilter = tDataView.Table.Columns(0).ColumnName & "=" & onlyRecordID
                    tDataSet.Tables(0).ImportRow(tDataView(0).Row)
                Else
                    If Not UpdateIfPresent AndAlso ReadCache(Key, tDataSet, ForceCacheTime) Then Return False
                    ' Create a dataset to receive the reader data
                    tDataSet = aDataSet.Copy
                End If

                ' The cached dataset is a copy, so later edits to aDataSet do not reach it.
                If ForceCacheTime = -1 Then
                    Application.Set(Key, tDataSet)
                Else
                    Context.Cache.Insert(Key, tDataSet, Nothing, DateTime.Now.AddMinutes(ForceCacheTime), TimeSpan.Zero)
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stores anObject itself, not a copy, so later changes to it show in the cache. When an
        ''' entry exists and UpdateIfPresent is off, anObject is replaced by the cached object and
        ''' False is returned. Without ForceCacheTime the entry goes to the page cache for 30 minutes,
        ''' where the readers of such per-user entries (ReadAnyCache with 30) look.
        ''' </summary>
        Function StoreAnyCache(ByVal Key As String, ByRef anObject As Object, Optional ByVal ForceCacheTime As Integer = 30, Optional ByVal UpdateIfPresent As Boolean = False) As Boolean

            'Key param is name of the Session variable for caching the merged dataset
            ' if forcecachetime is 0, will not cache... not sure if thats the correct assumption here...

            ' Check the application
            If Application Is Nothing Then Return False
            ' check cache time
            If ForceCacheTime = 0 Then Return True
            Try
                If Not UpdateIfPresent AndAlso ReadCache(Key, anObject, ForceCacheTime) Then
                    Return False
                End If

                If ForceCacheTime = -1 Then
                    Application.Set(Key, anObject)
                Else
                    Context.Cache.Insert(Key, anObject, Nothing, DateTime.Now.AddMinutes(ForceCacheTime), TimeSpan.Zero)
                End If

                Return True
            Catch ex As Exception
                Return False

            End Try

        End Function

        ''' <summary>
        ''' Returns the cached object itself, unlike ReadCache, which hands out copies of datasets.
        ''' ForceCacheTime only selects the store: -1 for Application, 0 for none, anything else for
        ''' the page cache.
        ''' </summary>
        Function ReadAnyCache(ByVal Key As String, ByRef anObject As Object, ByVal ForceCacheTime As Integer) As Boolean
            Try
                ' check cache time
                Select Case ForceCacheTime
                    Case -1
                        If Not Application Is Nothing Then
                            If Application(Key) Is Nothing Then
                                Return False
                            End If
                        End If
                        If Not Application Is Nothing Then
                            anObject = Application(Key)
                            Return True
                        End If
                        Return False
                    Case 0
                        Return False
                    Case Else
                        If Not Context.Cache Is Nothing Then
                            If Context.Cache(Key) Is Nothing Then
                                Return False
                            End If
                        End If
                        If Not Context.Cache Is Nothing Then
                            anObject = Context.Cache(Key)
                            Return True
                        End If
                        Return False
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes the key from both stores, whichever one it was written to. Without a Context,
        ''' the Application entry is still removed but the call returns False.
        ''' </summary>
        Function RemoveCache(ByVal Key As String) As Boolean
            Try
                ' Check the application
                If Not Application Is Nothing Then
                    If Not Application(Key) Is Nothing Then
                        Application.Remove(Key)
                    End If
                End If

                ' Check cache
                If Not Context.Cache Is Nothing Then
                    If Not Context.Cache(Key) Is Nothing Then
                        Context.Cache.Remove(Key)
                    End If
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Hands back a copy, so callers can change the dataset without altering the cached one. A
        ''' cached value that is not a DataSet fails the cast and gives False.
        ''' </summary>
        Overloads Function ReadCache(ByVal Key As String, ByRef aDataSet As DataSet, Optional ByVal ForceCacheTime As Integer = -1) As Boolean
            Try
                ' check cache time
                Select Case ForceCacheTime
                    Case -1
                        ' Check the application
                        If Not Application Is Nothing Then
                            If Application(Key) Is Nothing Then
                                Return False
                            End If
                        End If
                        ' grab the object from the cache
                        If Not Application Is Nothing Then
                            ' return the dataset
                            aDataSet = CType(Application(Key), DataSet).Copy
                            Return True
                        End If

                        Return False
                    Case 0
                        Return False
                    Case Else
                        ' Check the cache
                        If Not Context.Cache Is Nothing Then
                            If Context.Cache(Key) Is Nothing Then
                                Return False
                            End If
                        End If
                        ' grab the object from the cache
                        If Not Context.Cache Is Nothing Then
                            ' return the dataset
                            aDataSet = CType(Context.Cache(Key), DataSet).Copy
                            Return True
                        End If
                        Return False
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The view is built on a private copy. A TableIndex outside the cached dataset gives
        ''' False.
        ''' </summary>
        Overloads Function ReadCache(ByVal Key As String, ByRef aDataView As DataView, ByVal ForceCacheTime As Integer, Optional ByVal TableIndex As Integer = 0) As Boolean
            Try
                ' check cache time
                Select Case ForceCacheTime
                    Case -1
                        ' Check the application
                        If Not Application Is Nothing Then
                            If Application(Key) Is Nothing Then
                                Return False
                            End If
                        End If
                        ' grab the object from the cache
                        If Not Application Is Nothing Then
                            Dim tempDS As DataSet = CType(Application(Key), DataSet).Copy
                            ' populate the dataview from the index
                            aDataView = New DataView(tempDS.Tables(TableIndex))
                            Return True
                        End If

                        Return False
                    Case 0
                        Return False
                    Case Else
                        ' Check the cache
                        If Not Context.Cache Is Nothing Then
                            If Context.Cache(Key) Is Nothing Then
                                Return False
                            End If
                        End If

                        If Not Context.Cache Is Nothing Then
                            Dim tempDS As DataSet = CType(Context.Cache(Key), DataSet).Copy
                            ' populate the dataview from the index
                            aDataView = New DataView(tempDS.Tables(TableIndex))
                            Return True
                        End If
                        Return False
                End Select
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region

#Region "Portal"

        ''' <summary>
        ''' Removes the "Config:" entry of every element visible in dvElements, plus "Config:0".
        ''' Nothing is removed when dvElements is empty or Nothing. A failed removal makes the
        ''' result False, but the loop goes on.
        ''' </summary>
        Public Function ClearConfigElements() As Boolean
            Dim retVal As Boolean = True
            Try
                ' Loop through and clear it
                If Not dvElements Is Nothing AndAlso dvElements.Count > 0 Then
                    Dim aRow As DataRowView
                    For Each aRow In dvElements
                        If Not RemoveCache("Config:" & aRow("IDElements")) Then
                            retVal = False
                        End If
                    Next
                    RemoveCache("Config:0")
                End If
            Catch ex As Exception
                retVal = False
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Sets the elements dataview used by IsCurrentPortal.
        '''  </summary>
        ''' <returns>Returns a Boolean value.</returns>
        ''' <param name="aSR">The reader used to fetch the dataview.</param>
        ''' <remarks>This function sets the member variable used for retrieving a dataview for the IsCurrentPortal function.</remarks>
        Function SetElements(ByRef aSR As DataTable, Optional ByVal Refresh As Boolean = False) As Boolean
            ' check to see if we already read it
            Dim tDataSet As DataSet
            Try
                ' The elements list lives in Application state under "Elements" with no expiry. It
                ' is reused for the life of the application unless Refresh is set.
                If Not Refresh AndAlso ReadCache("Elements", dvElements, -1) Then Return True
                If StoreCache("Elements", aSR, -1, 0, Refresh, tDataSet) Then

                    dvElements = New DataView(tDataSet.Tables(0))
                    Return True
                Else
                    dvElements = New DataView
                    Return False
                End If
            Catch exp As Exception
                Return False
            End Try
        End Function


        Public Function SetElements(ByRef aSR As SqlClient.SqlDataReader, Optional ByVal Refresh As Boolean = False) As Boolean
            ' check to see if we already read it
            Dim tDataSet As DataSet
            Try
                If Not Refresh AndAlso ReadCache("Elements", dvElements, -1) Then Return True
                ' Skips the cache check, reads every row and closes the reader. The dataset given
                ' back is the same object handed to Application state, not a copy.
                If StoreCache("Elements", aSR, -1, False, True, True, tDataSet) Then

                    dvElements = New DataView(tDataSet.Tables(0))
                    Return True
                Else
                    dvElements = New DataView
                    Return False
                End If
            Catch exp As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Rewrites a link to an element that belongs to another portal. The new link points at
        ''' that portal's start page, keeps the same query and adds a tkey for the current user. Any
        ''' URL that gets past the portal-count and dvElements checks comes back lowercased, whether
        ''' rewritten or not.
        ''' </summary>
        Public Function DeterminePortal(ByVal url As String) As String
            Try
                'parses out URL objects for portal information. Returns the updated url
                If url Is Nothing Then url = ""
                ' A single-portal site never needs rewriting.
                If Context.Items("System.PortalCount") <= 1 Then Return url
                If dvElements Is Nothing Then Return url
                url = url.ToLower()
                If url.IndexOf(_ElementsCode & "=") > -1 Then
                    ' A URL that already carries tkey= has been rewritten before and is left
                    ' alone.
                    If url.IndexOf("tkey=") = -1 Then
                        ' Example: "default.aspx?elid=12&tab=3" gives theID "12".
                        Dim theID As String = url.Substring(url.IndexOf(_ElementsCode & "="))
                        If theID.IndexOfAny("&") > -1 Then
                            theID = theID.Substring(0, theID.IndexOfAny("&"))
                        End If
                        theID = theID.Substring(theID.IndexOf("=") + 1)
                        If IsNumeric(theID) Then
                            ' get in the dataset
                            Dim theTemp As String
                            ' dvElements is shared with other members, so this filter is cleared
                            ' again after the lookup.
                            dvElements.RowFilter = "IDElements=" & theID
                            If dvElements.Count > 0 Then
                                If dvElements(0).Item("PortalID") <> Context.Items("System.PortalID") Then
                                    If Not CType(dvElements(0).Item("MainURL"), String).EndsWith("/") Then
                                        ' The slash is written into the row behind dvElements, so
                                        ' later lookups find it already in place.
                                        dvElements(0).Item("MainURL") = dvElements(0).Item("MainURL") & "/"
                                    End If
                                    ' The query is taken from the first "?". A URL with elid= but
                                    ' no "?" makes Substring throw, and the Catch then returns the
                                    ' lowercased URL.
                                    theTemp = dvElements(0).Item("MainURL") & dvElements(0).Item("DeskTopStart") & url.Substring(url.IndexOf("?"))
                                    url = AppendVariables(theTemp, "tkey=" & Context.Items("User.Key"))
                                End If
                            End If
                            dvElements.RowFilter = ""
                        End If
                    End If
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
            Return url
        End Function

#End Region

#Region "Exceptions"

        ''' <summary>
        ''' Returns the message of the innermost exception. Compile failures instead list every
        ''' compiler error as "line,number,text" followed by &lt;br&gt;, for display in HTML.
        ''' </summary>
        Overloads Shared Function ReturnErrorMessage(ByRef ex As Exception) As String
            Dim tempEx As Exception = ReturnException(ex)

            Dim theMessage As String = ""
            If Not tempEx.GetBaseException() Is Nothing AndAlso TypeOf tempEx.GetBaseException() Is Web.HttpCompileException Then
                Dim theEx As Web.HttpCompileException = CType(tempEx.GetBaseException(), Web.HttpCompileException)
                For Each aErr As CodeDom.Compiler.CompilerError In theEx.Results.Errors
                    theMessage += aErr.Line & "," & aErr.ErrorNumber & "," & aErr.ErrorText & "<br>"
                Next
            Else
                theMessage = tempEx.Message
            End If
            Return theMessage
        End Function

        ''' <summary>
        ''' Follows InnerException to the end; ex must not be Nothing.
        ''' </summary>
        Overloads Shared Function ReturnException(ByRef ex As Exception) As Exception
            If ex.InnerException Is Nothing Then Return ex
            Return ReturnException(ex.InnerException)
        End Function

        ''' <summary>
        ''' Returns the first HttpException met going inward, or the innermost exception when there
        ''' is none.
        ''' </summary>
        Overloads Shared Function ReturnHTTPException(ByRef ex As Exception) As Exception
            If TypeOf ex Is Web.HttpException Then
                Return ex
            End If
            If ex.InnerException Is Nothing Then Return ex
            Return ReturnHTTPException(ex.InnerException)
        End Function

        ''' <summary>
        ''' Only the innermost exception contributes its message, its stack trace and a line break.
        ''' For A wrapping B, the result is B's message, B's stack trace and vbCrLf.
        ''' </summary>
        Overloads Shared Function ReturnInnerException(ByRef ex As Exception) As String
            If ex Is Nothing Then Return ""
            If ex.InnerException Is Nothing Then Return ex.Message & ex.StackTrace & vbCrLf & ReturnInnerException(ex.InnerException)
            Return ReturnInnerException(ex.InnerException)
        End Function

#End Region

#Region "Configuration"

        ''' <summary>
        ''' Reads the sections collection placed in Context.Items("System.Sections"). It is Nothing
        ''' until that item has been set for the request.
        ''' </summary>
        Public ReadOnly Property SectionTypes() As beldaVan.Data.Sections
            Get
                Return CType(Context.Items("System.Sections"), beldaVan.Data.Sections)
            End Get
        End Property

        ''' <summary>
        ''' Saves a file using a given string.
        ''' </summary>
        ''' <param name="aFilename">The file being saved.</param>
        ''' <param name="Data">The string of data used to save.</param>
        ''' <returns>A boolean result for when saving the document has completed.</returns>
        Function SaveFile(ByVal aFilename As String, ByVal Data As String) As Boolean
            ' CreateText creates the file or truncates an existing one, and writes UTF-8. Any
            ' failure is published and reported as False.
            Dim retVal As Boolean = True
            Dim tString As String = ""
            Dim aFile As IO.StreamWriter
            Try
                ' Open up truncate and write
                aFile = System.IO.File.CreateText(aFilename)
                aFile.Write(Data)
                aFile.Close()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                retVal = False
            Finally
                If Not aFile Is Nothing Then aFile.Close()
                aFile = Nothing
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Reads a file and returns the respective string.
        ''' </summary>
        ''' <param name="aFilename">The file being read.</param>
        ''' <returns>If succesful, the string of the file is returned.</returns>
        Function ReadFile(ByVal aFilename As String) As String
            ' A missing or unreadable file is published and gives "", the same result as an empty
            ' file.
            Dim tString As String = ""
            Dim aFile As IO.StreamReader
            Try
                ' Open up read-only
                aFile = System.IO.File.OpenText(aFilename)

                tString = aFile.ReadToEnd()
                aFile.Close()
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            Finally
                If Not aFile Is Nothing Then aFile.Close()
                aFile = Nothing
            End Try
            Return tString
        End Function

#End Region

#Region "Ratings"

        ''' <summary>
        ''' The purpose of this function is to send back the proper ratings as applicable
        ''' </summary>
        ''' <param name="ItemID">The identifier of the specific item.</param>
        ''' <param name="ItemType">The type item that the rating pertains to.</param>
        ''' <param name="ReturnType">The return type in which to output the ratings. Use 0 for numeric type returns and 1 for total items returned.</param>
        ''' <param name="rateCount">The resulting value of the number of ratings.</param>
        ''' <param name="ShowAll">Parameter used to display all ratings, even ratings without text.</param>
        ''' <returns>An output of text of the rating.</returns>
        ''' <remarks>
        ''' ItemType - 0 for article, 1 for document, 2 for event, 3 for form, 4 for link, 5 for product, 6 for profile, 7 for Directory
        ''' This function passes the values provided to the event RequestRatings which handles the functionality of the rating control.
        ''' </remarks>
        Function ReadRatings(ByVal ItemID As Integer, ByVal ItemType As Integer, ByVal ReturnType As Integer, ByRef rateCount As Integer, ByVal ShowAll As Boolean) As String
            ' The text and rateCount come only from RequestRatings handlers. With no handler, the
            ' result is "" and rateCount keeps the caller's value.
            Try
                ' The purpose of this function is to send back the proper ratings as applicable
                ' itemType - 0 for article, 1 for document, 2 for event, 3 for form, 4 for link, 5 for product, 6 for profile, 7 for Directory
                Dim output As String = ""
                RaiseEvent RequestRatings(ItemID, ItemType, ReturnType, rateCount, ShowAll, output)

                Return output

            Catch ex As Exception
                Return ""
            End Try
        End Function

#End Region

#Region "Sections"

        ''' <summary>
        ''' Returns Nothing on any failure, including a missing Context or sections item.
        ''' </summary>
        Function ConfigSection(ByVal Name As String) As beldaVan.Data.Section
            Try
                Return CType(Context.Items("System.Sections"), beldaVan.Data.Sections)(Name, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region "Dates"
        ''' <summary>
        ''' True when CheckDate is at or before Now at the chosen granularity. Counting is by
        ''' calendar boundaries: with interval 2, a CheckDate later in the current month is still 0
        ''' months away and gives True. Codes 3, 5 and any other value give False.
        ''' </summary>
        Overloads Shared Function CompareInterval(ByVal CheckDate As Date, ByVal Interval As Integer) As Boolean
            ' 0 - Year, 1 - Quarter, 2 - Month, 4 - Day, 6 - Weeks, 7 - Hours, 8 - Minutes
            ' Get the Span
            ' return total based on the Now date. If it is > Now Datediff < 0
            Try
                Select Case Interval
                    Case 0
                        If DateDiff(DateInterval.Year, Now, CheckDate) <= 0 Then Return True
                    Case 1
                        If DateDiff(DateInterval.Quarter, Now, CheckDate) <= 0 Then Return True
                    Case -1
                        Return False
                    Case 2
                        If DateDiff(DateInterval.Month, Now, CheckDate) <= 0 Then Return True
                    Case 4
                        If DateDiff(DateInterval.Day, Now, CheckDate) <= 0 Then Return True
                    Case 6
                        ' WeekOfYear counts the week starts between the two dates, not seven-day
                        ' spans.
                        If DateDiff(DateInterval.WeekOfYear, Now, CheckDate) <= 0 Then Return True
                    Case 7
                        If DateDiff(DateInterval.Hour, Now, CheckDate) <= 0 Then Return True
                    Case 8
                        If DateDiff(DateInterval.Minute, Now, CheckDate) <= 0 Then Return True
                    Case Else

                End Select
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The purpose of this function is to provide an interval for how long
        ''' to check until. Allows you to look at an interval that has passed
        ''' and return true only if it has "passed" x number of intervals/ value
        ''' </summary>
        ''' <param name="CheckDate"></param>
        ''' <param name="Interval"></param>
        ''' <param name="Value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Shared Function FireInterval(ByVal CheckDate As Date, ByVal Interval As Integer, ByVal Value As Integer) As Boolean
            ' 0 - Year, 1 - Quarter, 2 - Month, 4 - Day, 6 - Weeks, 7 - Hours, 8 - Minutes
            ' subtract the date. if positive number to proceed with by interval... 
            ' get the span.... if the span is greater than or equal to proceed
            ' return total based on the Now date. If it is > Now Datediff < 0
            Try
                Dim oneSpan As TimeSpan
                oneSpan = Now.Subtract(CheckDate)
                ' A CheckDate at or after Now never fires.
                If oneSpan.TotalMilliseconds > 0.0 Then
                    Select Case Interval
                        Case 0
                            ' Years must exceed Value, while every other interval fires at Value
                            ' or more. With Value 1, a CheckDate in the previous year does not
                            ' fire yet.
                            If Now.Year - CheckDate.Year > Value Then Return True
                        Case 1
                            Dim tVal As Integer = (Now.Year - CheckDate.Year) * 4
                            ' Month differences count in thirds, and CInt rounds half to even. Two
                            ' months apart in the same year gives CInt(0.67) = 1 quarter. A
                            ' CheckDate in the previous year, one calendar month later than now,
                            ' gives CInt(4 - 0.33) = 4.
                            If CInt(tVal + ((Now.Month - CheckDate.Month) / 3)) >= Value Then Return True
                        Case -1
                            Return False
                        Case 2
                            Dim tVal As Integer = (Now.Year - CheckDate.Year) * 12
                            ' Only calendar months count, ignoring days: the last day of one month
                            ' to the first of the next counts as 1.
                            If tVal + (Now.Month - CheckDate.Month) >= Value Then Return True
                        Case 4
                            Dim tempsp As TimeSpan = Now.Subtract(CheckDate)
                            ' Days are fractional: 36 hours is 1.5 days and meets a Value of 1.
                            If tempsp.TotalDays >= Value Then Return True
                        Case 6
                            ' Use long variables of timespans, not integers of days, if a single
                            ' variable is being converted to an integer it hits up against the max value
                            ' of an integer on the Microsoft call .TotalDays in the tempSpan/7 below.
                            Dim tempsp As TimeSpan = Now.Subtract(CheckDate)
                            If tempsp.TotalDays > 0 Then
                                tempsp = Now.Subtract(CheckDate)
                                ' Whole weeks are not required: 13.5 days is 1.93 weeks and does
                                ' not meet a Value of 2.
                                If tempsp.TotalDays / 7 >= Value Then Return True
                            End If
                        Case 7
                            Dim tempsp As TimeSpan = Now.Subtract(CheckDate)
                            If tempsp.TotalHours >= Value Then Return True
                        Case 8
                            Dim tempsp As TimeSpan = Now.Subtract(CheckDate)
                            If tempsp.TotalMinutes >= Value Then Return True
                        Case Else
                    End Select
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Use this to see if an expire date is set
        ''' </summary>
        ''' <param name="expireDate">Accepts the actual date</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function IsDateSet(ByVal expireDate As Date) As Boolean
            ' 1/1/1970 marks an unset date, and any time on that day counts as unset. Day and
            ' month are both 1, so the literal reads the same in any culture.
            If DateDiff(DateInterval.Day, expireDate, CDate("1/1/1970")) = 0 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Create a routine to see if its expired based on now.
        ''' </summary>
        ''' <param name="ExpireDate">Accepts the actual date</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function checkDate(ByVal expireDate As Date) As Boolean
            ' True when no expiry is set or expireDate is today or later, so an item stays valid
            ' through the whole of its expiry day.
            If DateDiff(DateInterval.Day, expireDate, CDate("1/1/1970")) = 0 Then
                Return True
            ElseIf DateDiff(DateInterval.Day, expireDate, Now()) <= 0 Then
                Return True
            Else
            End If
        End Function
#End Region

#Region "File Control"
        Function checkLink(ByVal Location As String) As Boolean
            If Location Is Nothing Then Return False
            ' This is a prefix test that ignores case: "http" also covers "https", and "mail"
            ' covers "mailto:". Anything else gives False.
            If Location.ToLower().StartsWith("http") Or Location.ToLower().StartsWith("ftp") Or Location.ToLower().StartsWith("mail") Then
                Return True
            Else
            End If
        End Function

        ''' <summary>
        ''' Copies the reader's rows into a new DataTable whose columns follow the schema table. A
        ''' statement that returns no result set gives a one-row table whose single "RowsAffected"
        ''' column holds reader.RecordsAffected.
        ''' </summary>
        Function convertFullReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet
            ' Create a dataset to receive the reader data
            Dim aDS As New DataSet
            Dim aDT As DataTable = Nothing

            Dim numRows As Integer
            Try
                Do
                    ' Each result set gets its own table and column names
                    aDT = New DataTable
                    ' Need a list of consistently named columns
                    Dim KL As New KeyedList
                    ' Review the next resultset
                    Dim schemaTable As DataTable = reader.GetSchemaTable
                    If Not schemaTable Is Nothing Then
                        ' loop through the column schema and create grab the information
                        For numRows = 0 To schemaTable.Rows.Count - 1
                            Dim aRow As DataRow = schemaTable.Rows(numRows)

                            ' Use the column names from the returned result set. Rename duplicates as needed. 
                            Dim sName As String = CStr(aRow("ColumnName"))
                            ' A repeated column name is prefixed with its base table: two "ID"
                            ' columns from Users and Roles become "ID" and "Roles.ID". "Unknown"
                            ' is used when the schema has no base table for the column, as with a
                            ' computed one.
                            If KL.ContainsKey(sName) Then
                                Dim BaseTableName As String
                                If aRow("BaseTableName") Is DBNull.Value Then
                                    BaseTableName = "Unknown"
                                Else
                                    BaseTableName = CStr(aRow("BaseTableName"))
                                End If
                                KL.Add(BaseTableName & "." & sName, Nothing)
                                sName = BaseTableName & "." & sName
                            Else
                                KL.Add(sName, Nothing)
                            End If

                            ' Create a column in the datatable
                            Dim aDC As New DataColumn(sName, CType(aRow("DataType"), Type))
                            aDT.Columns.Add(aDC)
                        Next

                        ' Add it to the dataset
                        aDS.Tables.Add(aDT)
                        ' Fill the datatable from the readers data
                        While reader.Read()
                            Dim aDR As DataRow
                            aDR = aDT.NewRow
                            For numRows = 0 To reader.FieldCount - 1
                                aDR(numRows) = reader.GetValue(numRows)
                            Next
                            aDT.Rows.Add(aDR)
                        End While

                    Else
                        ' no more result sets, add a new column to the datatable and return the RecordsAffected property
                        Dim aDC As New DataColumn("RowsAffected")
                        aDT.Columns.Add(aDC)
                        ' Add it to the dataset
                        aDS.Tables.Add(aDT)
                        ' Add the single row to the table from the RecordsAffected
                        Dim aDR As DataRow = aDT.NewRow()
                        ' RecordsAffected counts rows changed by insert, update and delete, and is
                        ' -1 for a plain select.
                        aDR(0) = reader.RecordsAffected
                        aDT.Rows.Add(aDR)

                    End If
                Loop While reader.NextResult()

            Catch
                ' Meant for update, insert, and delete statements


                ' create a column for the row
                Dim aDC As New DataColumn("RowsAffected")
                If Not aDT.DataSet Is Nothing Then aDT = New DataTable
                aDT.Columns.Add(aDC)
                ' Add it to the dataset
                aDS.Tables.Add(aDT)

                ' Add the single row to the table from the RecordsAffected
                Dim aDR As DataRow = aDT.NewRow()
                aDR(0) = reader.RecordsAffected
                aDT.Rows.Add(aDR)
            End Try
            Return aDS
        End Function

        ''' <summary>
        ''' Copies only the row the reader is on, so Read must already have returned True. Column
        ''' naming follows convertFullReaderToDataSet.
        ''' </summary>
        Function convertCurrentReaderToDataSet(ByRef reader As SqlClient.SqlDataReader) As DataSet
            ' Create a dataset to receive the reader data
            Dim aDS As New DataSet
            ' Add a new datatable to the dataset
            Dim aDT As New DataTable

            ' Need a list of consistently named columns
            Dim KL As New KeyedList

            Dim numRows As Integer
            Try
                ' Review the next resultset
                Dim schemaTable As DataTable = reader.GetSchemaTable
                If Not schemaTable Is Nothing Then
                    ' loop through the column schema and create grab the information
                    For numRows = 0 To schemaTable.Rows.Count - 1
                        Dim aRow As DataRow = schemaTable.Rows(numRows)

                        ' Use the column names from the returned result set. Rename duplicates as needed. 
                        Dim sName As String = CStr(aRow("ColumnName"))
                        If KL.ContainsKey(sName) Then
                            Dim BaseTableName As String
                            If aRow("BaseTableName") Is DBNull.Value Then
                                BaseTableName = "Unknown"
                            Else
                                BaseTableName = CStr(aRow("BaseTableName"))
                            End If
                            KL.Add(BaseTableName & "." & sName, Nothing)
                            sName = BaseTableName & "." & sName
                        Else
                            KL.Add(sName, Nothing)
                        End If

                        ' Create a column in the datatable
                        Dim aDC As New DataColumn(sName, CType(aRow("DataType"), Type))
                        aDT.Columns.Add(aDC)
                    Next

                    ' Add it to the dataset
                    aDS.Tables.Add(aDT)
                    ' Fill the datatable from the readers data
                    Dim aDR As DataRow
                    aDR = aDT.NewRow
                    For numRows = 0 To reader.FieldCount - 1
                        aDR(numRows) = reader.GetValue(numRows)
                    Next
                    aDT.Rows.Add(aDR)
                Else
                    ' create a column for the row
                    Dim aDC As New DataColumn("RowsAffected")
                    aDT.Columns.Add(aDC)
                    ' Add it to the dataset
                    aDS.Tables.Add(aDT)

                    ' Add the single row to the table from the RecordsAffected
                    Dim aDR As DataRow = aDT.NewRow()
                    aDR(0) = reader.RecordsAffected
                    aDT.Rows.Add(aDR)

                End If
            Catch

                ' create a column for the row
                Dim aDC As New DataColumn("RowsAffected")
                If Not aDT.DataSet Is Nothing Then aDT = New DataTable
                aDT.Columns.Add(aDC)
                ' Add it to the dataset
                aDS.Tables.Add(aDT)

                ' Add the single row to the table from the RecordsAffected
                Dim aDR As DataRow = aDT.NewRow()
                aDR(0) = reader.RecordsAffected
                aDT.Rows.Add(aDR)
            End Try
            Return aDS
        End Function

        ''' <summary>
        ''' thePath comes back with a leading "/" added. The answer is cached in Application state
        ''' under the path itself with no expiry, so a folder created or deleted later is only seen
        ''' with ForceRefresh. An empty path counts as the root and gives True.
        ''' </summary>
        Function ValidateDirectory(ByRef thePath As String, Optional ByVal ForceRefresh As Boolean = False) As Boolean
            Try
                If thePath Is Nothing Then thePath = ""
                If thePath.Length = 0 Then Return True
                ' Make sure path begins with the root.
                If Not thePath.StartsWith("/") Then thePath = "/" & thePath
                ' Without Application state and without ForceRefresh, the path is reported as
                ' present without checking the disk.
                If ForceRefresh OrElse (Not Application Is Nothing AndAlso Application(thePath) Is Nothing) Then
                    If IO.Directory.Exists(Server.MapPath(thePath)) Then
                        ' store in the application either way.
                        If Not Application(thePath) Is Nothing Then
                            Application.Set(thePath, True)
                        Else
                            Application.Add(thePath, True)
                        End If
                        Return True
                    Else
                        ' store in the application either way.
                        If Not Application(thePath) Is Nothing Then
                            Application.Set(thePath, False)
                        Else
                            Application.Add(thePath, False)
                        End If
                        Return False
                    End If
                Else
                    If Not Application Is Nothing Then
                        Return CBool(Application(thePath))
                    Else
                        Return True
                    End If
                End If
            Catch ex As Exception
                ' When the cache cannot be used, the disk is checked directly, which needs Server.
                Try
                    If Not Server Is Nothing AndAlso IO.Directory.Exists(Server.MapPath(thePath)) Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex2 As Exception
                    Return False
                End Try

            End Try
        End Function

        ''' <summary>
        ''' Only the address syntax is checked.
        ''' </summary>
        Shared Function ValidateEmail(ByVal email As String) As Boolean
            Dim aValidator As New Validator
            Return Validator.ValidateSyntax(email)
        End Function

        ''' <summary>
        ''' An empty path gives False, unlike ValidateDirectory. Backslashes become slashes and any
        ''' query string is cut, so "/img/a.gif?v=2" is checked and cached as "/img/a.gif". Caching
        ''' works as in ValidateDirectory, and file and folder answers share the same Application
        ''' keys.
        ''' </summary>
        Function ValidateFile(ByVal thePath As String, Optional ByVal ForceRefresh As Boolean = False) As Boolean
            Try
                If thePath Is Nothing Then thePath = ""
                If thePath.Length = 0 Then
                    Return False
                End If

                thePath = thePath.Replace("\", "/")
                If thePath.IndexOf("?") > -1 Then thePath = thePath.Substring(0, thePath.IndexOf("?"))
                If ForceRefresh OrElse (Not Application Is Nothing AndAlso Application(thePath) Is Nothing) Then
                    If IO.File.Exists(Server.MapPath(thePath)) Then
                        ' store in the application either way.
                        If Not Application(thePath) Is Nothing Then
                            Application.Set(thePath, True)
                        Else
                            Application.Add(thePath, True)
                        End If
                        Return True
                    Else
                        ' store in the application either way.
                        If Not Application(thePath) Is Nothing Then
                            Application.Set(thePath, False)
                        Else
                            Application.Add(thePath, False)
                        End If
                        Return False
                    End If
                Else
                    If Not Application Is Nothing Then
                        Return CBool(Application(thePath))
                    Else
                        Return True
                    End If

                End If
            Catch ex As Exception
                Try
                    If Not Server Is Nothing AndAlso IO.File.Exists(Server.MapPath(thePath)) Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex2 As Exception
                    Return False
                End Try

            End Try
        End Function
#End Region

#Region "Context"

        ''' <summary>
        ''' An existing value is kept when NotIfExists is set. A key present with a Nothing value
        ''' counts as absent; the Add then fails on the duplicate key, and the call returns False.
        ''' </summary>
        Function SetContext(ByVal key As String, ByVal value As Object, Optional ByVal NotIfExists As Boolean = False) As Boolean
            Try
                If key Is Nothing Then Return False
                If Context.Items(key) Is Nothing Then
                    Context.Items.Add(key, value)
                Else
                    If Not NotIfExists Then
                        Context.Items(key) = value
                    End If
                End If
                Return True
            Catch exp As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Accepts hex with or without "#": "FF0000" and "#FF0000" give the same colour, and "F00"
        ''' works as shorthand. Named colours fail because "#" is put in front, so "red" becomes
        ''' "#red". aColor is left untouched on failure.
        ''' </summary>
        Shared Function SetWebColor(ByVal htmlColor As String, ByRef aColor As System.Drawing.Color) As Boolean
            Try
                If htmlColor Is Nothing OrElse htmlColor.Length = 0 Then Return False
                If htmlColor.StartsWith("#") Then
                    aColor = System.Drawing.ColorTranslator.FromHtml(htmlColor)
                Else
                    aColor = System.Drawing.ColorTranslator.FromHtml("#" & htmlColor)
                End If
                Return True
            Catch exp As Exception
                Return False
            End Try
        End Function
#End Region

#Region "Files"
        ''' <summary>
        ''' Units are powers of 1000. Worked values: 999 gives "999 bytes"; 1500 and 2500 both give
        ''' "2 Kb", because CInt rounds half to even; 2500000 gives "2.5 Meg". Zero or negative
        ''' gives "empty file".
        ''' </summary>
        Public Shared Function ReturnFileSize(ByVal itemSize As Double) As String

            Select Case itemSize

                Case Is <= 0
                    Return "empty file"
                Case Is < 1000 ' size < 1 kb
                    Return CStr(itemSize) & " bytes"
                Case Is < 1000000 ' size < 1 meg
                    Return CStr(CInt(itemSize / 1000)) & " Kb"
                Case Else
                    Return CStr(Math.Round(CDec(itemSize / 1000000), 2)) & " Meg"
            End Select
        End Function

        ''' <summary>
        ''' Determines the proper image to assign based on the file type. Returns as an aspx.gif
        ''' </summary>
        ''' <param name="strDocumentName">The document string.</param>
        ''' <param name="fileType">The graphic type to return.</param>
        ''' <param name="IncludeFOlder">An optional parameter for a folder path.</param>
        ''' <param name="iconSize">An optional parameter for the icon size.</param>
        ''' <returns>The string of the image relative path/filename.</returns>
        Shared Function ReturnImgIcon(ByVal strDocumentName As String, Optional ByVal fileType As GraphicTypes = GraphicTypes.GIF, Optional ByVal IncludeFolder As String = "", Optional ByVal iconSize As Integer = 16) As String
            ' split the array on the "." extensions
            If strDocumentName Is Nothing Then strDocumentName = ""
            ' The extension is the text after the last ".". A name with no "." is taken whole,
            ' which is how bare codes such as "article" or "product" map to an icon. Matching
            ' ignores case.
            Dim arrExtension As Array = Split(strDocumentName, ".")
            Dim strImgExt As String
            Dim strImgName As String
            strImgExt = CStr(arrExtension(UBound(arrExtension)))
            Select Case LCase(strImgExt)
                Case "asa"
                    strImgName = "asa"
                Case "asp"
                    strImgName = "asp"
                Case "avi"
                    strImgName = "avi"
                Case "bmp"
                    strImgName = "bmp"
                Case "chm"
                    strImgName = "chm"
                Case "css"
                    strImgName = "css"
                Case "doc"
                    strImgName = "doc"
                Case "exe"
                    strImgName = "exe"
                Case "gif"
                    strImgName = "gif"
                Case "hlp"
                    strImgName = "hlp"
                Case "htm"
                    strImgName = "htm"
                Case "html"
                    strImgName = "htm"
                Case "jpg"
                    strImgName = "jpg"
                Case "js"
                    strImgName = "js"
                Case "mdb"
                    strImgName = "mdb"
                Case "mov"
                    strImgName = "mov"
                Case "pdf"
                    strImgName = "pdf"
                Case "txt"
                    strImgName = "txt"
                Case "vbs"
                    strImgName = "vbs"
                Case "xml"
                    strImgName = "xml"
                Case "zip"
                    strImgName = "zip"
                Case "relarticles"
                    strImgName = "relarticles"
                Case "rellinks"
                    strImgName = "rellinks"
                Case "article"
                    strImgName = "relarticles"
                Case "product"
                    strImgName = "htm"
                Case Else
                    'Unknown File type or no File Specified
                    strImgName = "unknown"
            End Select
            ' set up for condition that the size of the image is not just 16x16.
            If iconSize = 16 Then
                Select Case fileType
                    Case GraphicTypes.GIF
                        strImgName = strImgName & ".gif"
                    Case GraphicTypes.JPG
                        strImgName = strImgName & ".jpg"
                    Case GraphicTypes.PNG
                        strImgName = strImgName & ".png"
                End Select
            Else
                ' Other sizes put the size between name and extension: "Report.PDF" at 32 with PNG
                ' gives "pdf.32.png", while at 16 it is just "pdf.png".
                Select Case fileType
                    Case GraphicTypes.GIF
                        strImgName = strImgName & "." & iconSize & ".gif"
                    Case GraphicTypes.JPG
                        strImgName = strImgName & "." & iconSize & ".jpg"
                    Case GraphicTypes.PNG
                        strImgName = strImgName & "." & iconSize & ".png"
                End Select
            End If

            ' Build the return image
            If IncludeFolder.Length <> 0 Then
                Return IncludeFolder & "/" & strImgName
            Else
                Return strImgName
            End If

        End Function


        ''' <summary>
        ''' The purpose is to retrieive the size of the image.
        ''' The object is passed in order to return 2 values, 
        ''' one for height and one for width.
        ''' </summary>
        ''' <param name="strFileName">The image file location.</param>
        ''' <param name="Width">The .Width property of an image. This value will be changed by reference.</param>
        ''' <param name="Height">The .Height property of an image. This value will be changed by reference.</param>
        ''' <returns>A boolean value result.</returns>
        Shared Function GetImageSize(ByVal strFileName As String, ByRef Width As Integer, ByRef Height As Integer) As Boolean
            Dim anImage As System.Drawing.Image
            Dim aBit As Bitmap
            Try
                If strFileName Is Nothing Then strFileName = ""
                ' A missing file is not an error: Width and Height become -1 and the result is
                ' True. False means the file exists but could not be read as an image.
                If IO.File.Exists(strFileName) Then
                    ' Gets the height of the thumbnail image
                    anImage = System.Drawing.Image.FromFile(strFileName)
                    aBit = New Bitmap(anImage)
                    Width = aBit.Width
                    Height = aBit.Height
                Else
                    Width = -1
                    Height = -1
                End If
                Return True
            Catch e As Exception
                ExceptionManagement.ExceptionManager.Publish(e)
                Return False
            Finally
                ' Disposing releases the file lock that Image.FromFile holds.
                If Not anImage Is Nothing Then
                    anImage.Dispose()
                End If
                If Not aBit Is Nothing Then
                    aBit.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Checks if the item is an image based on filename and extension
        ''' </summary>
        ''' <param name="strFileName">The file name to be checked.</param>
        ''' <returns>A boolean result of if the file is an image.</returns>
        Shared Function IsImage(ByVal strFileName As String) As Boolean
            ' ************************************************************
            'Function to check file is an image or not via the extension.
            ' ************************************************************
            If strFileName Is Nothing Then strFileName = ""
            ' Only the last four characters are compared, lowercased, so four-letter extensions
            ' are listed without their dot: "photo.JPEG" matches through "jpeg".
            Dim strFileExt As String
            'Set up our scenario to detect the file is an image.
            strFileExt = LCase(Right(strFileName, 4))
            'Check file is an image or not via the extension.
            'Return the result of our IsImage function.
            If strFileExt = ".gif" Then  'GIF, Graphics Interchange Format
                Return True
            ElseIf strFileExt = "jpeg" Then  ' JPEG, Joint Photographic Experts Group
                Return True
            ElseIf strFileExt = ".jpg" Then  ' JPG, Joint Photographic Experts Group
                Return True
            ElseIf strFileExt = ".bmp" Then  ' Bitmap
                Return True
            ElseIf strFileExt = "exif" Then  ' EXIF, Exchangeable Image File Format
                Return True
            ElseIf strFileExt = ".emf" Then  ' EMF, Enhanced Metafile
                Return True
            ElseIf strFileExt = ".png" Then  ' PNG, Portable Network Graphics
                Return True
            ElseIf strFileExt = "tiff" Then  ' Tiff, Tagged Image File Format
                Return True
            ElseIf strFileExt = ".ico" Then  ' ICON, Icon file
                Return True
            ElseIf strFileExt = ".wmf" Then  ' WMF, Windows MetaFile
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Determines the proper image size to return as a thumbnail and processes the image based on specifications.
        ''' </summary>
        ''' <param name="strFileName">The file name to be checked.</param>
        ''' <param name="strOutput">The customized location to save the thumbnail.</param>
        ''' <param name="xConstraints">The specified constraints of the horizontal thumbnail.</param>
        ''' <param name="yConstraints">The specified constraints of the vertical thumbnail.</param>
        ''' <param name="KeepAspectRatio">A boolean value to determine if you want to keep the same aspect ratio.</param>
        ''' <returns>A boolean result of if an image has been created/moved or has failed. Will leave the original image if it is already of proper specifications.</returns>
        Shared Function ValidateThumbnail(ByRef strFileName As String, Optional ByVal strOutput As String = "", Optional ByVal xConstraints As Integer = 50, Optional ByVal yConstraints As Integer = 0, Optional ByVal KeepAspectRatio As Boolean = True) As Boolean
            ' Returns True once the image has been resized or needs no change. Returns False when
            ' the file is missing, the name is empty, the image cannot be read or the save fails;
            ' errors are published. With no strOutput, the source file itself is overwritten.
            Dim imgHeight, imgWidth As Integer
            Dim oImage As System.Drawing.Image
            Dim oBitmap As Bitmap
            Dim tBitmap As Bitmap
            Dim retVal As Boolean
            Dim changeMade As Boolean = False
            Try
                ' check the file to see if it exists
                If strFileName Is Nothing Then strFileName = ""
                If strFileName.Length = 0 Then Return False
                If Not IO.File.Exists(strFileName) Then Return False
                Dim nDimensions As New Size
                ' Reset its value.
                Dim tImage As Image = Image.FromFile(strFileName)
                tBitmap = New Bitmap(tImage)
                ' Only the Bitmap copy is kept. The source Image is disposed at once so its file
                ' lock does not outlive this line.
                tImage.Dispose()
                If GetImageSize(strFileName, imgWidth, imgHeight) Then
                    If KeepAspectRatio Then
                        ' Worked numbers: a 200x100 image with xConstraints 50 and yConstraints 0
                        ' becomes 50x25. NewThumbSize scales the longer side, so a 100x200
                        ' portrait under the same constraints becomes 25x50, not 50 wide. An image
                        ' narrower than xConstraints is enlarged, since only inequality is tested.
                        If yConstraints = 0 AndAlso imgWidth <> xConstraints Then
                            nDimensions = NewThumbSize(tBitmap.Width, tBitmap.Height, xConstraints)
                            changeMade = True
                        ElseIf xConstraints = 0 AndAlso imgHeight <> yConstraints Then
                            nDimensions = NewThumbSize(tBitmap.Width, tBitmap.Height, yConstraints)
                            changeMade = True
                        ElseIf imgWidth > xConstraints Or imgHeight > yConstraints Then
                            nDimensions = NewThumbSize(tBitmap.Width, tBitmap.Height, xConstraints)
                            changeMade = True
                        End If

                        tBitmap.Dispose()
                        ' Had to make sure the new size matched the aspect ratio.
                        imgWidth = nDimensions.Width
                        imgHeight = nDimensions.Height
                    Else
                        ' Without aspect ratio the image is stretched to exactly xConstraints by
                        ' yConstraints. Both must be positive: a zero dimension makes the Bitmap
                        ' constructor throw, and the function returns False.
                        If imgWidth <> xConstraints Or imgHeight <> yConstraints Then
                            imgWidth = xConstraints
                            imgHeight = yConstraints
                            changeMade = True
                        End If
                    End If

                    If changeMade Then
                        oImage = Image.FromFile(strFileName)
                        Dim tempFormat = oImage.RawFormat
                        oBitmap = New Bitmap(oImage, imgWidth, imgHeight)
                        ' RawFormat is read into tempFormat before this Dispose, because the image
                        ' cannot be used afterwards. Disposing here releases the lock that
                        ' Image.FromFile holds on the source, so the delete and save below can
                        ' overwrite that same file when no output path is given.
                        oImage.Dispose()

                        If strOutput Is Nothing Then strOutput = ""
                        Dim outputFile As String = ""
                        ' Set the file values
                        If strOutput.Length = 0 Then
                            ' location to output the file
                            outputFile = strFileName
                        Else
                            ' Verify the Path exists
                            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(strOutput)) Then
                                BuildDirectory(IO.Path.GetDirectoryName(strOutput))
                            End If
                            outputFile = strOutput
                        End If
                        ' Ensure to remove it if it already exists
                        If IO.File.Exists(outputFile) Then
                            IO.File.Delete(outputFile)
                        End If
                        ' The thumbnail is saved in the same encoding as the source, taken from
                        ' its RawFormat.
                        If tempFormat.Equals(ImageFormat.Gif) Then
                            oBitmap.Save(outputFile, ImageFormat.Gif)
                        ElseIf tempFormat.Equals(ImageFormat.Jpeg) Then
                            oBitmap.Save(outputFile, ImageFormat.Jpeg)
                        ElseIf tempFormat.Equals(ImageFormat.Bmp) Then
                            oBitmap.Save(outputFile, ImageFormat.Bmp)
                        ElseIf tempFormat.Equals(ImageFormat.Exif) Then
                            oBitmap.Save(outputFile, ImageFormat.Exif)
                        ElseIf tempFormat.Equals(ImageFormat.Emf) Then
                            oBitmap.Save(outputFile, ImageFormat.Emf)
                        ElseIf tempFormat.Equals(ImageFormat.Png) Then
                            oBitmap.Save(outputFile, ImageFormat.Png)
                        ElseIf tempFormat.Equals(ImageFormat.Tiff) Then
                            oBitmap.Save(outputFile, ImageFormat.Tiff)
                        ElseIf tempFormat.Equals(ImageFormat.Icon) Then
                            oBitmap.Save(outputFile, ImageFormat.Icon)
                        ElseIf tempFormat.Equals(ImageFormat.MemoryBmp) Then
                            oBitmap.Save(outputFile, ImageFormat.MemoryBmp)
                        ElseIf tempFormat.Equals(ImageFormat.Wmf) Then
                            oBitmap.Save(outputFile, ImageFormat.Wmf)
                        End If
                    Else
                        ' Set the file values
                        If strOutput Is Nothing Then strOutput = ""
                        ' When no resize is needed, the source is copied only if the output file
                        ' does not exist yet. An existing output file is left as it is.
                        If strOutput.Length > 0 Then
                            If Not IO.File.Exists(strOutput) Then
                                IO.File.Copy(strFileName, strOutput)
                            End If
                        End If
                    End If
                    retVal = True
                Else
                    retVal = False
                End If
            Catch e As Exception
                ExceptionManagement.ExceptionManager.Publish(e)
            Finally
                If Not oImage Is Nothing Then
                    oImage.Dispose()
                End If
                If Not oBitmap Is Nothing Then
                    oBitmap.Dispose()
                End If
                If Not tBitmap Is Nothing Then
                    tBitmap.Dispose()
                End If
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Builds an image size for a thumbnail based on given values.
        ''' </summary>
        ''' <param name="currentwidth">The current width of the image.</param>
        ''' <param name="currentheight">The current height of the image.</param>
        ''' <param name="sizeContraints">The appropriate size to constrain the thumbnail to.</param>
        ''' <returns>The created size of the thumbnail.</returns>
        Shared Function NewThumbSize(ByVal currentwidth As Integer, ByVal currentheight As Integer, Optional ByVal sizeContraints As Integer = 50) As Size
            Dim nDimensions As New Drawing.Size
            Dim t As Double
            ' Set the proper thumb size
            If currentheight > currentwidth Then
                t = sizeContraints / currentheight
            Else
                t = sizeContraints / currentwidth
            End If
            ' Worked numbers: 400x300 with sizeContraints 50 gives t = 0.125 and a size of 50x38,
            ' because CInt rounds 37.5 to the even 38. The longer side always lands on
            ' sizeContraints, and a square takes the width branch.
            nDimensions = New Size(CInt(currentwidth * t), CInt(currentheight * t))
            Return nDimensions
        End Function

        ''' <summary>
        ''' "FF0000" gives 16711680. A leading "#" makes the conversion throw.
        ''' </summary>
        Shared Function Hex2Long(ByVal hexColor As String) As Long
            ' This function accepts a hex Color in "FFFFFF" format.
            Return CLng("&H" & hexColor)
        End Function

        ''' <summary>
        ''' Procedure that will strip FILE and PATH from FULL PATH.
        ''' </summary>
        ''' <param name="filename">The complete file path that is passed through.</param>
        ''' <param name="retPath">Returned path from the file path.</param>
        ''' <param name="retFile">The resulting file name alone.</param>
        ''' <returns>A boolean value result. Has an output of the File Path and the alone FileName passed in by reference.</returns>
        Shared Function ExtractFilePath(ByVal filename As String, ByRef retPath As String, ByRef retFile As String) As Boolean
            If filename Is Nothing Then filename = ""
            If filename.Length = 0 Then
                Return False
            End If

            ' parse the filename passed in. ChgDir to returned path. Remove them from the filename.
            filename = filename.Replace("\", "/")
            ' An occurrence of "http:", "https:" or "ftp:" anywhere in the name, not just at the
            ' start, rejects it and leaves retPath and retFile unchanged.
            If filename.IndexOf("http:") < 0 And filename.IndexOf("https:") < 0 And filename.IndexOf("ftp:") < 0 Then
                retPath = System.IO.Path.GetDirectoryName(filename)
                ' For "docs/a/b.txt", retFile is "b.txt".
                retFile = System.IO.Path.GetFileName(filename)
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Creates the directory on the server from a particular path, and will create each directory if it doesn't already exist.
        ''' </summary>
        ''' <param name="aPath">The path to be created.</param>
        ''' <returns>A boolean result for if the directory has been fully created.</returns>
        Shared Function BuildDirectory(ByVal aPath As String) As Boolean
            ' ************************************************************
            ' Purpose:   To create a new directory using the path specified
            '            in "strPath".
            ' Entry  :   aPath = the path to the directory to be creted
            ' Exit   :   None.
            '
            ' Example:   strPath = "C:\directory"
            ' returns:   Creates c:\directory
            '
            ' ************************************************************

            Dim fs As String = "\"
            ' Example: "C:\a\b" is created as "C:\a" and then "C:\a\b". A relative path is first
            ' resolved against the process's current directory.
            Dim retVal As Boolean = True
            ' Check the path.
            If aPath Is Nothing Then aPath = ""
            ' Get the full path.
            aPath = New System.IO.DirectoryInfo(aPath).FullName
            ' This line and the DirectoryInfo call above run before the Try, so an empty or
            ' malformed path throws to the caller instead of returning False.
            Dim currPath As String = aPath.Substring(System.IO.Path.GetPathRoot(aPath).Length, aPath.Length - System.IO.Path.GetPathRoot(aPath).Length)
            Dim arrFolders() As String = currPath.Split("\")
            Dim strFolderName As String = ""
            currPath = System.IO.Path.GetPathRoot(aPath)
            Try
                For Each strFolderName In arrFolders
                    ' create the folder if required
                    If Not System.IO.Directory.Exists(currPath & strFolderName) Then
                        System.IO.Directory.CreateDirectory(currPath & strFolderName)
                    End If
                    currPath = currPath & strFolderName & "\"
                Next

            Catch e As Exception
                ExceptionManagement.ExceptionManager.Publish(e)
                retVal = False
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Checks the actual or virtual path of a file or directory.
        ''' </summary>
        ''' <param name="filePath">The location path to be checked.</param>
        ''' <param name="ReturnNothing">A boolean value to tell if you want a null value.</param>
        ''' <param name="ForceRefresh">A boolean value for forcing the refresh of the items in the hashtable.</param>
        ''' <returns>A string value of a path.</returns>
        Function BuildDirectoryPath(ByVal filePath As String, Optional ByVal ReturnNothing As Boolean = False, Optional ByVal ForceRefresh As Boolean = False, Optional ByRef IsRoot As Boolean = False, Optional ByVal IgnorePath As Boolean = False) As String
            ' Resolves a folder to a web path ending in "/". Absolute URLs come back unchanged,
            ' and a path starting with "/" is checked as is. A relative path is tried under
            ' System.CurrentPath, unless IgnorePath is set or that path is one character or
            ' shorter, and then under System.CurrentRoot; IsRoot tells which base won. Empty input
            ' gives "/", and a failed lookup gives "" or, with ReturnNothing, Nothing.
            Dim tString As String
            Try
                Dim retVal As String = ""
                ' Do a global search for slashes in the filePath
                ' backslash and forward slash
                ' Check file
                ' Check web
                ' check for prepending
                If filePath Is Nothing OrElse filePath.Length = 0 Then
                    If ReturnNothing Then
                        Return Nothing
                    Else
                        Return "/"
                    End If
                End If
                ' append the slash at the end so we can cut it off on the check
                If Not filePath.EndsWith("/") Then
                    filePath = filePath & "/"
                End If
                ' Replace all backslashes with forward slashes
                filePath = filePath.Replace("\", "/")
                ' Check if the url is an absolute network address
                If Not filePath.ToLower().StartsWith("http:") And Not filePath.ToLower().StartsWith("https:") And Not filePath.ToLower().StartsWith("ftp:") Then
                    ' Check if begins with a slash to append root
                    If filePath.StartsWith("/") Then
                        IsRoot = True
                        ' Without Server, Application or Context, the path is returned unchecked.
                        If Server Is Nothing Or Application Is Nothing Or Context Is Nothing Then
                            Return filePath
                        Else
                            ' make sure it really exists.
                            If ValidateDirectory(filePath, ForceRefresh) Then
                                Return filePath
                            End If
                        End If
                        If ReturnNothing Then
                            Return Nothing
                        Else
                            Return ""
                        End If
                    Else
                        ' The image isnt available in the current section, 
                        ' need to loop through the sections? Get its id?
                        If Not IgnorePath AndAlso Not Server Is Nothing And Not Application Is Nothing And Not Context Is Nothing AndAlso CStr(Context.Items("System.CurrentPath")).Length > 1 Then
                            tString = Context.Items("System.CurrentPath") & filePath
                            If ValidateDirectory(tString, ForceRefresh) Then
                                ' We just need to verify that it exists
                                IsRoot = False
                                Return Context.Items("System.CurrentPath") & filePath
                            End If
                        End If

                        ' File does not exist
                        IsRoot = True
                        If Not (Server Is Nothing Or Application Is Nothing And Not Context Is Nothing) Then
                            tString = Context.Items("System.CurrentRoot") & filePath
                            If Not ValidateDirectory(tString, ForceRefresh) Then
                                GoTo GetResults
                            End If
                        End If
                        Return Context.Items("System.CurrentRoot") & filePath
GetResults:             If ReturnNothing Then
                            Return Nothing
                        Else
                            Return ""
                        End If
                    End If
                    Return retVal
                Else
                    Return filePath
                End If
            Catch ex As Exception
                If ReturnNothing Then
                    Return Nothing
                Else
                    Return ""
                End If
            End Try
        End Function

        ''' <summary>
        ''' Checks the actual or virtual path of a file or directory.
        ''' </summary>
        ''' <param name="filePath">The location path to be checked.</param>
        ''' <param name="ReturnNothing">A boolean value to tell if you want a null value.</param>
        ''' <param name="ForceRefresh">A boolean value for forcing the refresh of the items in the hashtable.</param>
        ''' <returns>A string value of a path.</returns>
        Function BuildFilePath(ByVal filePath As String, Optional ByVal ReturnNothing As Boolean = False, Optional ByVal ForceRefresh As Boolean = False) As String
            ' Uses the same lookup order as BuildDirectoryPath, but for files: rooted paths are
            ' checked as given, relative ones under System.CurrentPath and then
            ' System.CurrentRoot. When Server or Application is missing, the root-based path is
            ' returned unchecked.
            Try
                Dim retVal As String = ""
                ' Do a global search for slashes in the filePath
                ' backslash and forward slash
                ' Check file
                ' Check web
                ' check for prepending
                If filePath Is Nothing OrElse filePath.Length = 0 Then
                    If ReturnNothing Then
                        Return Nothing
                    Else
                        Return "/"
                    End If
                End If
                ' Replace all backslashes with forward slashes
                filePath = filePath.Replace("\", "/")
                ' Check if the url is an absolute network address
                If Not filePath.ToLower().StartsWith("http:") And Not filePath.ToLower().StartsWith("https:") And Not filePath.ToLower().StartsWith("ftp:") Then
                    ' Check if begins with a slash to append root
                    If filePath.StartsWith("/") Then
                        If Server Is Nothing Or Application Is Nothing Then
                            Return filePath
                        Else
                            If ValidateFile(filePath, ForceRefresh) Then
                                Return filePath
                            End If
                        End If
                        If ReturnNothing Then
                            Return Nothing
                        Else
                            Return ""
                        End If
                    Else

                        ' The image isnt available in the current section, 
                        ' need to loop through the sections? Get its id?
                        If Not Server Is Nothing And Not Application Is Nothing AndAlso CStr(Context.Items("System.CurrentPath")).Length > 1 Then
                            If ValidateFile(Context.Items("System.CurrentPath") & filePath, ForceRefresh) Then
                                Return Context.Items("System.CurrentPath") & filePath
                            End If
                        End If
                        If Server Is Nothing Or Application Is Nothing Then
                            Return Context.Items("System.CurrentRoot") & filePath
                        Else
                            If ValidateFile(Context.Items("System.CurrentRoot") & filePath, ForceRefresh) Then
                                Return Context.Items("System.CurrentRoot") & filePath
                            End If
                        End If

                        If ReturnNothing Then
                            Return Nothing
                        Else
                            Return ""
                        End If
                    End If
                    Return retVal
                Else
                    Return filePath
                End If
            Catch ex As Exception
                If ReturnNothing Then
                    Return Nothing
                Else
                    Return ""
                End If
            End Try
        End Function

        ''' <summary>
        ''' Replaces the existing control image(s) with the directory file path as part of the root (virtual directory)
        ''' </summary>
        ''' <param name="theControls">The collection of controls on the page. Used as reference.</param>
        ''' <returns></returns>
        Function ScanExistingImages(ByRef theControls As System.Web.UI.ControlCollection) As Boolean
            ' Runs only when Context.Items("Common.AutoImage") is true. Only the controls directly
            ' in theControls are rewritten; child controls are not visited. A missing image
            ' becomes the placeholder that BuildImagePath returns by default.
            Dim retVal As Boolean = True
            Try
                If Not Context.Items("Common.AutoImage") Is Nothing AndAlso CBool(Context.Items("Common.AutoImage")) Then
                    Dim aCon As System.Web.UI.Control
                    For Each aCon In theControls
                        If Not aCon Is Nothing Then
                            If TypeOf aCon Is Web.UI.WebControls.Image Then
                                Dim aImage As Web.UI.WebControls.Image = CType(aCon, Web.UI.WebControls.Image)
                                If (CType(aCon, Web.UI.WebControls.Image)).ImageUrl.Length > 0 Then
                                    aImage.ImageUrl = BuildImagePath((CType(aCon, Web.UI.WebControls.Image)).ImageUrl)
                                End If
                            ElseIf TypeOf aCon Is Web.UI.HtmlControls.HtmlImage Then
                                Dim aImage As Web.UI.HtmlControls.HtmlImage = CType(aCon, Web.UI.HtmlControls.HtmlImage)
                                If (CType(aCon, Web.UI.HtmlControls.HtmlImage)).Src.Length > 0 Then
                                    aImage.Src = BuildImagePath((CType(aCon, Web.UI.HtmlControls.HtmlImage)).Src)
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                retVal = False
            End Try
            Return retVal
        End Function

#End Region

#Region "Format"
        ''' <summary>
        ''' Formats a Label control by cutting the text according to a maximum length to cut at.
        ''' </summary>
        ''' <param name="Text">The string being passed</param>
        ''' <param name="aLabel">The Label control being affected</param>
        ''' <returns>A string value of the cut text to be placed within the respective Label control</returns>
        Overloads Shared Function FormatLabel(ByVal Text As String, ByRef aLabel As Web.UI.WebControls.Label, Optional ByVal maxLength As Integer = 20, Optional ByVal BlankText As String = "", Optional ByVal CleanHTML As Boolean = True) As Boolean
            ' The tooltip keeps the full text after HTML removal while the label shows the cut
            ' version. When no text is left, both get BlankText.
            If aLabel Is Nothing Then Return False
            If Text Is Nothing Then Text = ""
            If CleanHTML Then
                Text = ClearHTMLTags(Text)
            End If
            If Not Text Is Nothing AndAlso Text.Length > 0 Then
                aLabel.ToolTip = Text
                aLabel.Text = FormatText(Text, maxLength)
            Else
                aLabel.ToolTip = BlankText
                aLabel.Text = BlankText
            End If
            Return True
        End Function

        ''' <summary>
        ''' Each word longer than maxLength is cut to maxLength and marked "..."; no word is dropped
        ''' and the total length is not capped. Every word gets a leading space, so the result
        ''' starts with one: "hello extraordinary" with 5 gives " hello extra...".
        ''' </summary>
        Overloads Shared Function FormatText(ByVal Text As String, Optional ByVal maxLength As Integer = 20, Optional ByVal CleanHTML As Boolean = True) As String
            If Not Text Is Nothing AndAlso Text.Length > 0 Then
                ' clean out any html tags
                If CleanHTML Then
                    Text = ClearHTMLTags(Text)
                End If
                ' cut the text based on the blanks.
                Dim myChar() As Char = {CChar(" ")}
                Dim myStrings() As String = Text.Split(myChar)
                Dim theString As String
                Text = ""
                For Each theString In myStrings
                    If theString.Length > maxLength Then
                        Text = Text & " " & theString.Substring(0, maxLength) & "..."
                    Else
                        Text = Text & " " & theString
                    End If
                Next
                Return Text
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Formats a HyperLink control by cutting the text according to a maximum length to cut at.
        ''' </summary>
        ''' <param name="Text">The string being passed</param>
        ''' <param name="aHyperLink">The HyperLink control being affected</param>
        ''' <returns>A string value of the cut text to be placed within the respective HyperLink control</returns>
        Overloads Shared Function FormatLabel(ByVal Text As String, ByRef aHyperLink As Web.UI.WebControls.HyperLink, Optional ByVal maxLength As Integer = 20, Optional ByVal BlankText As String = "", Optional ByVal Link As String = "", Optional ByVal linkTooltip As Boolean = False, Optional ByVal CleanHTML As Boolean = True) As Boolean
            If aHyperLink Is Nothing Then Return False
            If Text Is Nothing Then Text = ""
            If CleanHTML Then
                Text = ClearHTMLTags(Text)
            End If

            If Not Text Is Nothing AndAlso Text.Length > 0 Then
                aHyperLink.Text = FormatText(Text, maxLength)
            Else
                aHyperLink.Text = BlankText
            End If

            ' NavigateUrl is set even when Link is empty.
            aHyperLink.NavigateUrl = Link

            ' The tooltip shows either the link or the text, and the text may be empty.
            If linkTooltip Then
                aHyperLink.ToolTip = Link
            Else
                aHyperLink.ToolTip = Text
            End If
            Return True

        End Function

#End Region

#Region "Images"

        ''' <summary>
        ''' Resolves an image name against the image folder in Context.Items("Common.ImageURL"), or
        ''' ImageURL when given. "~" paths and absolute URLs are returned untouched, and "/" paths
        ''' are checked on disk as given. Other names get the image folder in front and are tried
        ''' under System.CurrentPath, then System.CurrentRoot. When the image is not found,
        ''' IsVisible becomes False and ReturnNothing picks the fallback: the 1x1.gif placeholder,
        ''' "" or Nothing.
        ''' </summary>
        Function BuildImagePath(ByVal filename As String, Optional ByRef IsVisible As Boolean = False, Optional ByVal ReturnNothing As NothingTypes = NothingTypes.AutoImage, Optional ByVal ForceRefresh As Boolean = False, Optional ByVal ImageURL As String = "") As String
            Dim retVal As String
            Dim currImageURL As String
            Try
                ' Assign the default setting if different from whats in the context
                currImageURL = CStr(Context.Items("Common.ImageURL"))
                ' ImageURL must not be Nothing; otherwise the error path returns the bare
                ' "1x1.gif".
                If ImageURL.Length > 0 Then currImageURL = ImageURL
                ' ensure there's an ending slash and put it back into the filePath
                If Not currImageURL.EndsWith("/") Then
                    currImageURL = currImageURL & "/"
                End If
                ' Always set visibility to true
                IsVisible = True
                If filename Is Nothing OrElse filename.Length = 0 Then
                    ' Assigned to false, nothing will appear for the filename
                    IsVisible = False
                    Select Case ReturnNothing
                        Case NothingTypes.AutoImage ' if it fails, send back a 1x1.gif image
                            If Not currImageURL.ToLower().StartsWith("http:") And Not currImageURL.ToLower().StartsWith("https:") And Not currImageURL.ToLower().StartsWith("ftp:") Then
                                ' The placeholder is built from the context image folder under
                                ' System.CurrentRoot, even when ImageURL overrides the folder.
                                Return (Context.Items("System.CurrentRoot") & Context.Items("Common.ImageURL")) & "1x1.gif"
                            Else
                                Return currImageURL & "1x1.gif"
                            End If
                        Case NothingTypes.EmptyString ' Assign to ""
                            Return ""
                        Case NothingTypes.[Nothing] ' Assign to Nothing
                            Return Nothing
                    End Select
                    Return retVal
                End If
                ' Replace all backslashes with forward slashes
                filename = filename.Replace("\", "/")
                ' Check if it is a site image or a web image)
                If filename.StartsWith("~") Then
                    ' "~" paths are left for ASP.NET to resolve against the application root.
                    Return filename
                End If
                If Not filename.ToLower().StartsWith("http:") And Not filename.ToLower().StartsWith("https:") And Not filename.ToLower().StartsWith("ftp:") Then
                    ' Check if begins with a slash to append root
                    If filename.StartsWith("/") Then
                        ' Ensure the file exists based on the root. 
                        If Server Is Nothing Or Application Is Nothing Then
                            Return filename
                        Else
                            If ValidateFile(filename, ForceRefresh) Then
                                Return filename
                            End If
                        End If
                        IsVisible = False
                        Select Case ReturnNothing
                            Case NothingTypes.AutoImage ' if it fails, send back a 1x1.gif image
                                If Not currImageURL.ToLower().StartsWith("http:") And Not currImageURL.ToLower().StartsWith("https:") And Not currImageURL.ToLower().StartsWith("ftp:") Then
                                    Return (Context.Items("System.CurrentRoot") & Context.Items("Common.ImageURL")) & "1x1.gif"
                                Else
                                    Return currImageURL & "1x1.gif"
                                End If
                            Case NothingTypes.EmptyString ' Assign to ""
                                Return ""
                            Case NothingTypes.[Nothing] ' Assign to Nothing
                                Return Nothing
                        End Select
                    Else
                        ' The image isnt available in the current section, 
                        ' need to loop through the sections? Get its id?
                        If Not currImageURL.ToLower().StartsWith("http:") And Not currImageURL.ToLower().StartsWith("https:") And Not currImageURL.ToLower().StartsWith("ftp:") Then
                            ' Example: with image folder "images/", "admin/help.gif" becomes
                            ' "images/admin/help.gif", while "images/logo.gif" is left as is. The
                            ' prefix test ignores case.
                            If Not filename.ToLower().StartsWith(currImageURL.ToLower()) Then
                                filename = currImageURL & filename
                            End If
                            If Not Server Is Nothing And Not Application Is Nothing AndAlso CStr(Context.Items("System.CurrentPath")).Length > 1 Then
                                If ValidateFile(Context.Items("System.CurrentPath") & filename, ForceRefresh) Then
                                    Return Context.Items("System.CurrentPath") & filename
                                End If
                            End If
                            ' File does not exist
                            If Server Is Nothing Or Application Is Nothing Then
                                Return Context.Items("System.CurrentRoot") & filename
                            Else
                                If ValidateFile(Context.Items("System.CurrentRoot") & filename, ForceRefresh) Then
                                    Return Context.Items("System.CurrentRoot") & filename
                                End If
                            End If
                            ' Ensure the file exists based on the portal root. 
                            IsVisible = False
                            Select Case ReturnNothing
                                Case NothingTypes.AutoImage ' if it fails, send back a 1x1.gif image
                                    Return (Context.Items("System.CurrentRoot") & Context.Items("Common.ImageURL")) & "1x1.gif"
                                Case NothingTypes.EmptyString ' Assign to ""
                                    Return ""
                                Case NothingTypes.[Nothing] ' Assign to Nothing
                                    Return Nothing
                            End Select
                        Else
                            ' When the image folder is an absolute URL, the name is appended to it
                            ' with no disk check.
                            Return currImageURL & filename
                        End If
                    End If
                    Return retVal
                Else
                    Return filename
                End If
            Catch ex As Exception
                IsVisible = False
                Select Case ReturnNothing
                    Case NothingTypes.AutoImage ' if it fails, send back a 1x1.gif image
                        Return "1x1.gif"
                    Case NothingTypes.EmptyString
                        Return ""
                    Case NothingTypes.[Nothing]
                        Return Nothing
                End Select
                Return retVal
            End Try
        End Function

#End Region

#Region "Links"
        Function LinkJumpPage(ByVal Code As String) As String
            Try
                If Code Is Nothing Then Code = ""
                If Code.Length <> 0 Then
                    ' Joins Common.JumpPage plus Code onto System.Address with exactly one slash
                    ' between them.
                    Return prepPath(Context.Items("Common.JumpPage") & Code, Context.Items("System.Address"), "/")
                Else
                    Return ""
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Turns a "|"-separated list of name=value pairs into a query fragment. A value in angle
        ''' brackets is read from Request under the name inside, and the pair is dropped when the
        ''' request lacks it. Example: "id=5|page=&lt;pg&gt;" with Request("pg") = "2" gives
        ''' "id=5&amp;page=2&amp;", or "id=5&amp;page=2" when AddEnd is False.
        ''' </summary>
        Function BuildVars(ByVal Variables As String, Optional ByVal AddEnd As Boolean = True) As String
            ' Ensure it follows the proper format.

            ' KEY FORMAT
            '   Will check for keys that are available on the page if the value is surrounded by '<' and '>'
            '       that differ from the resulting filter passed in.
            '       valid keys include parameters on the request object that are present.

            Dim aArray As Array, cCount As Integer, tempVars As String = ""
            If Variables Is Nothing Then Variables = ""
            If Variables.Length > 0 Then
                Dim phNames As String   ' should be a name of a variable
                Dim phValues As String  ' should be a value of a variable
                aArray = Variables.Split("|")
                For cCount = aArray.GetLowerBound(0) To aArray.GetUpperBound(0)
                    If CStr(aArray(cCount)).IndexOf("=") > -1 Then
                        ' Replace the values.
                        Dim testArray As Array = aArray(cCount).split("=")
                        ' let's make sure these names and values follow proper html encoding rules
                        phNames = testArray(0)
                        ' Only the text between the first and second "=" is kept as the value, so
                        ' "a=b=c" yields "a=b".
                        phValues = testArray(1)
                        If phValues.StartsWith("<") And phValues.EndsWith(">") Then
                            ' grab from the request
                            If Not Request Is Nothing AndAlso Not Request(phValues.Substring(1, phValues.Length - 2)) Is Nothing Then
                                ' Item exists, grab and convert it.
                                phValues = Request(phValues.Substring(1, phValues.Length - 2))
                                ' Build the variable string
                                tempVars = tempVars & phNames & "=" & phValues & "&"
                            End If
                        Else
                            ' Build the variable string
                            tempVars = tempVars & phNames & "=" & phValues & "&"
                        End If
                    Else
                        ' Build the variable string
                        tempVars = tempVars & aArray(cCount) & "&"
                    End If
                Next
                ' Ensure that the Vars end in an Ampersand.
                If Not tempVars.EndsWith("&") And tempVars.Length > 0 And AddEnd Then
                    tempVars = tempVars & "&"
                ElseIf tempVars.EndsWith("&") And tempVars.Length > 0 And Not AddEnd Then
                    tempVars = Left(tempVars, tempVars.Length - 1)
                End If
            End If
            ' Now just return the result
            Return tempVars
        End Function

        Shared Function prepPath(ByVal theFile As String, ByVal _BasePath As String, Optional ByVal theSlash As String = "/") As String
            ' ************************************************************
            ' Purpose:   To take the array generated by GetDirContents and
            '            create a single concatenated string to be used
            '            to assign the directory file path.
            '            GetDirContents expects the path to terminate with
            '            a slash.
            'Entry  :   theFile = a single element in the array returned
            '               by GetDirContents
            '           _BasePath = full path to the base level directory
            '           theSlash = slash variable
            'Exit   :   None.
            '
            'Example:   strFlashFile = _BasePath & arrFiles(ix)
            'Results:   Assigns string for flash
            ' ************************************************************
            Dim retString As String
            Try
                ' Example: prepPath("/img/a.gif", "site", "/") gives "site/img/a.gif". All leading
                ' slashes of theFile are trimmed, and one slash is ensured at the end of the base.
                ' theFile containing "://", or an empty base, is returned unchanged; a Nothing
                ' base is caught and gives "".
                If theFile Is Nothing OrElse theFile.Length = 0 Then Return ""
                ' check for prepending
                If _BasePath.Length = 0 Or theFile.IndexOf("://") > 0 Then Return theFile
                If theSlash = "/" Then
                    ' Replace all backslashes with forward slashes
                    If _BasePath.Length <> 0 Then _BasePath = _BasePath.Replace("\", "/")
                    If theFile.Length <> 0 Then theFile = theFile.Replace("\", "/")
                Else
                    ' Replace all forward slashes with backslashes
                    If _BasePath.Length <> 0 Then _BasePath = _BasePath.Replace("/", "\")
                    If theFile.Length <> 0 Then theFile = theFile.Replace("/", "\")
                End If
                ' Check for slash at the end of the BasePath
                If Not _BasePath.EndsWith(theSlash) Then _BasePath = _BasePath & theSlash
                If theFile.StartsWith(theSlash) Then
                    Return _BasePath & theFile.TrimStart(CChar(theSlash))
                Else
                    Return _BasePath & theFile
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return ""
        End Function

        Public Function BuildFileLink(ByVal relativePath As String, Optional ByVal appendPath As String = "", Optional ByVal ForceRefresh As Boolean = False) As String
            ' Turns a relative path, optionally under appendPath, into a physical path. The file
            ' is looked up through BuildLink with the start page left out and a blank result on
            ' failure, then mapped with Server.MapPath; "" means not found. Example: "/a.pdf" with
            ' appendPath "docs" looks up "docs/a.pdf".
            Try
                If relativePath Is Nothing Then relativePath = ""
                If appendPath Is Nothing Then appendPath = ""
                If appendPath.Length > 0 Then
                    If Not appendPath.EndsWith("/") Then
                        appendPath = appendPath & "/"
                    End If
                    If relativePath.StartsWith("/") Then relativePath = relativePath.Substring(1, relativePath.Length - 1)
                    relativePath = appendPath & relativePath
                End If
                ' Build the link based on what we pass in
                Dim returnValue As String = BuildLink(relativePath, "", True, True, ForceRefresh)

                If returnValue.Length > 0 Then returnValue = Server.MapPath(returnValue)
                Return returnValue
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' ReturnBlank and ForceRefresh are always False through this overload.
        ''' </summary>
        Public Function BuildLink( _
                ByVal basePath As Object, _
                Optional ByVal Variables As String = "", _
                Optional ByVal ExcludeFile As Boolean = False, _
                Optional ByVal AppendAddress As Boolean = False) As String
            ' this approach solves the problem of having to explicitly cast nulls to a specific type
            If basePath Is Nothing Then
                Return BuildLink("", Variables, ExcludeFile, False, False, AppendAddress)
            Else
                Return BuildLink(CStr(basePath), Variables, ExcludeFile, False, False, AppendAddress)
            End If
        End Function

        ''' <summary>
        ''' Builds a site link. A relative basePath is appended to the start page and "?", so
        ''' "elid=3" becomes the start page followed by "?elid=3". With ExcludeFile, the start page
        ''' is left out and basePath is looked up as a file path. Every result passes through
        ''' DeterminePortal.
        ''' </summary>
        Public Function BuildLink( _
            ByVal basePath As String, _
            Optional ByVal Variables As String = "", _
            Optional ByVal ExcludeFile As Boolean = False, _
            Optional ByVal ReturnBlank As Boolean = False, _
            Optional ByVal ForceRefresh As Boolean = False, _
            Optional ByVal AppendAddress As Boolean = False) As String

            Dim retVal As String
            ' Mobile browsers get the Start.Mobile page; all others get Start.Desktop.
            If Not Request Is Nothing AndAlso Request.Browser("IsMobileDevice") = "true" Then
                retVal = Context.Items("Start.Mobile")
            Else
                retVal = Context.Items("Start.Desktop")
            End If
            ' A missing start page is handled like ExcludeFile.
            If ExcludeFile Or retVal Is Nothing Then retVal = "" Else retVal = retVal & "?"
            ' Make sure the base var is at least initialized
            If basePath Is Nothing OrElse basePath.Length = 0 Then
                If Not retVal.ToLower().StartsWith("http:") And Not retVal.ToLower().StartsWith("https:") And Not retVal.ToLower().StartsWith("ftp:") Then
                    ' Check that the file exists or it fails
                    If Not Server Is Nothing And Not Application Is Nothing AndAlso CStr(Context.Items("System.CurrentPath")).Length > 1 Then
                        If ValidateFile(Context.Items("System.CurrentPath") & retVal, ForceRefresh) Then
                            If AppendAddress Then
                                ' With AppendAddress, the leading slash is dropped so the path
                                ' joins Return.Address without a doubled slash.
                                Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentPath") & retVal, Variables).TrimStart("/"c))
                            Else
                                Return DeterminePortal(AppendVariables(Context.Items("System.CurrentPath") & retVal, Variables))
                            End If
                        End If
                    End If
                    If Server Is Nothing Or Application Is Nothing Then
                        If AppendAddress Then
                            Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables).TrimStart("/"c))
                        Else
                            Return DeterminePortal(AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables))
                        End If
                    Else
                        ' ValidateFile cuts the query before checking, so this only confirms that
                        ' the start page or file exists under the root.
                        If ValidateFile(Context.Items("System.CurrentRoot") & retVal, ForceRefresh) Then
                            If AppendAddress Then
                                Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables).TrimStart("/"c))
                            Else
                                Return DeterminePortal(AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables))
                            End If
                        Else
                            If ReturnBlank Then
                                Return ""
                            Else
                                ' When nothing is found, the site's Return.Address is returned, or
                                ' "" with ReturnBlank.
                                Return CStr(Context.Items("Return.Address"))
                            End If
                        End If
                    End If
                Else
                    If retVal.Length = 0 Then
                        Return ""
                    Else
                        Return DeterminePortal(AppendVariables(retVal, Variables))
                    End If
                End If
            Else
                ' There is a basePath value
                If basePath.ToLower().StartsWith("http:") Or basePath.ToLower().StartsWith("https:") Or basePath.ToLower().StartsWith("ftp:") Then
                    Return DeterminePortal(AppendVariables(basePath, Variables))
                ElseIf basePath.StartsWith("~") Or basePath.StartsWith("/") Then
                    ' "~" paths never get the address in front, because ASP.NET resolves them
                    ' itself.
                    If AppendAddress AndAlso Not basePath.StartsWith("~") Then
                        Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(basePath, Variables).TrimStart("/"c))
                    Else
                        Return DeterminePortal(AppendVariables(basePath, Variables))
                    End If
                Else
                    retVal = retVal + basePath
                    If Not retVal.ToLower().StartsWith("http:") And Not retVal.ToLower().StartsWith("https:") And Not retVal.ToLower().StartsWith("ftp:") Then
                        If Not Server Is Nothing And Not Application Is Nothing AndAlso CStr(Context.Items("System.CurrentPath")).Length > 1 Then
                            If ValidateFile(Context.Items("System.CurrentPath") & retVal, ForceRefresh) Then
                                If AppendAddress Then
                                    Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentPath") & retVal, Variables).TrimStart("/"c))
                                Else
                                    Return DeterminePortal(AppendVariables(Context.Items("System.CurrentPath") & retVal, Variables))
                                End If
                            End If
                        End If
                        If Server Is Nothing Or Application Is Nothing Then
                            If AppendAddress Then
                                Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables).TrimStart("/"c))
                            Else
                                Return DeterminePortal(AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables))
                            End If
                        Else
                            If ValidateFile(Context.Items("System.CurrentRoot") & retVal, ForceRefresh) Then
                                If AppendAddress Then
                                    Return DeterminePortal(Context.Items("Return.Address") & AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables).TrimStart("/"c))
                                Else
                                    Return DeterminePortal(AppendVariables(Context.Items("System.CurrentRoot") & retVal, Variables))
                                End If
                            Else
                                If ReturnBlank Then
                                    Return ""
                                Else
                                    Return CStr(Context.Items("Return.Address"))
                                End If
                            End If
                        End If
                    Else
                        If retVal.Length = 0 Then
                            Return ""
                        Else
                            Return DeterminePortal(AppendVariables(retVal, Variables))
                        End If
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Internal links with TypeID 0 are menu entries, resolved by the "Element" section from
        ''' IDElements, IDTab and PortalID. Any non-zero TypeID asks that section for the link of
        ''' ItemID. An external link with TypeID 0 uses URL as given. _AppendPath is then merged in
        ''' through AppendVariables, and on failure the error is published and the link built so far
        ''' is returned.
        ''' </summary>
        Function BuildLink(ByVal Internal As Boolean, _
            Optional ByVal TypeID As Integer = 0, _
            Optional ByVal ItemID As Integer = 0, _
            Optional ByVal IDElements As Integer = -1, _
            Optional ByVal IDTab As Integer = -1, _
            Optional ByVal URL As String = "", Optional ByVal PortalID As Integer = -1, _
            Optional ByVal _AppendPath As String = "", _
            Optional ByVal AppendVarAddition As Boolean = False) As String
            Dim retVal As String = ""
            If _AppendPath Is Nothing Then _AppendPath = ""
            If URL Is Nothing Then URL = ""
            Try
                If Internal Then
                    If TypeID = 0 Then
                        ' This is a menu call whereby a custom link may be assigned.
                        retVal = CType(Context.Items("System.Sections"), beldaVan.Data.Sections)("Element").PrintLink(IDElements, IDTab, PortalID, False)
                    Else
                        retVal = CType(Context.Items("System.Sections"), beldaVan.Data.Sections)(TypeID).PrintLink(ItemID, -1, -1, False)
                    End If
                Else
                    If TypeID <> 0 Then
                        retVal = CType(Context.Items("System.Sections"), beldaVan.Data.Sections)(TypeID).PrintLink(ItemID, -1, -1, False)
                    Else
                        retVal = URL
                    End If
                End If
                retVal = AppendVariables(retVal, _AppendPath, AppendVarAddition)
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return retVal

        End Function

        ''' <summary>
        ''' Parses a query string for a given key value 
        ''' </summary>
        ''' <param name="TheString">The string to be parsed</param>
        ''' <param name="lookFor">The key that the parsing is based on</param>
        ''' <param name="returnVal">The returned value based on the key being looked for.</param>
        ''' <returns>The return value as to whether it has succeeded or failed. The returnVal will have the actual value.</returns>
        Overloads Function ParseQueryString(ByVal TheString As String, ByVal lookFor As String, Optional ByRef returnVal As String = "") As Boolean
            ' Keys match ignoring case, and the first match wins. True comes back even when the
            ' key is absent, with returnVal unchanged. A matching token with no "=", like "flag"
            ' in "a=1&flag", throws on arrayVar(1) and gives False. A value containing "=" is cut
            ' at that "=".
            If TheString Is Nothing Then TheString = ""
            Dim theCol() As String = TheString.Split("&"c)
            Dim theVar As String
            Dim arrayVar() As String
            Try
                For Each theVar In theCol
                    ' split it on the line by '='
                    arrayVar = theVar.Split("="c)
                    ' Compare it with what we are looking for
                    If arrayVar(0).ToLower() = lookFor.ToLower() Then
                        returnVal = arrayVar(1)
                        Exit For
                    End If
                Next
                Return True
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' This routine intelegently parses and appends a url query string with the specified variables
        ''' </summary>
        ''' <param name="theURL">Is the current url in which these variables will be applied.</param>
        ''' <param name="theAppend">Is an array of variables to be added that are first checked for duplication in the theURL</param>
        ''' <returns>A string of the revised theURL with the applicable vars appended and is properly formatted with '="|="
        ''' The format of theAppend should be 'variable'='value'|'variable'='value'</returns>
        ''' <remarks>Modified for caching on tags, needed to allow for the ability to force an end.</remarks>
        Function AppendVariables(ByVal theURL As String, ByVal theAppend As String, Optional ByVal ForceEndIfBlank As Boolean = False) As String
            ' theAppend is split on "&", and each of its keys is removed from the existing query
            ' first, so appended values replace old ones. The query part is lowercased while the
            ' path before "?" keeps its case: ("Page.aspx?ID=1", "x=5") gives
            ' "Page.aspx?id=1&x=5". A URL without "?" keeps its text and gets "?" plus theAppend.
            ' With ForceEndIfBlank and an empty theAppend, "p.aspx?a=1" becomes "p.aspx?a=1&".
            Dim sPath As String = ""
            Dim subArray() As String, vrCount As String
            If theURL Is Nothing Then theURL = ""
            If theAppend Is Nothing Then theAppend = ""
            If theURL.IndexOfAny("?") > -1 Then
                ' We need to do something different with the current url
                ' first we need to extract the directory path if its there
                sPath = theURL.Substring(0, theURL.IndexOfAny("?"))
                theURL = theURL.Substring(theURL.IndexOfAny("?") + 1).ToLower()
            End If
            If theAppend.Length > 0 Or (ForceEndIfBlank And theURL.Length > 0) Then
                'verify there are no double slashes
                If theURL.StartsWith("//") Then theURL = theURL.Replace("//", "/")

                ' Do your processing
                subArray = theAppend.Split("&"c)
                ' Scan for each variable
                Try
                    For Each vrCount In subArray
                        ' find the variable
                        Dim arrayVar() As String = vrCount.Split("="c)
                        ' Remove it from the return value
                        theURL = removeVar(theURL, arrayVar(0), False, False, False)
                    Next
                Catch ex As Exception
                    ExceptionManagement.ExceptionManager.Publish(ex)
                End Try
                ' Assign the Address back in
                If sPath.Length > 0 Then theURL = sPath & "?" & theURL
                ' Joins with "&" unless the query already ends in "?" or "&".
                If theURL.ToString.IndexOf("?") > -1 Then
                    If theURL.ToString.EndsWith("?") Then
                        theURL = theURL & theAppend
                    ElseIf theURL.ToString.EndsWith("&") Then
                        theURL = theURL & theAppend
                    Else
                        theURL = theURL & "&" & theAppend
                    End If
                Else
                    theURL = theURL & "?" & theAppend
                End If
            Else
                If sPath.Length > 0 Then theURL = sPath & "?" & theURL
            End If
            Return theURL
        End Function

        ''' <summary>
        ''' When both are non-empty, the entries of A and then B are joined with "|" and the
        ''' trailing "|" is removed: "a=1" and "b=2" give "a=1|b=2". If either is empty, the two are
        ''' simply concatenated.
        ''' </summary>
        Shared Function MergeAppendVars(ByVal AppendA As String, ByVal AppendB As String) As String
            Dim subArray As Array, vrCount As Integer, argItem As String
            Dim mergeVar As String = ""
            Dim HashV As New KeyedList
            argItem = ""
            If AppendA Is Nothing Then AppendA = ""
            If AppendB Is Nothing Then AppendB = ""
            If AppendA.Length <> 0 And AppendB.Length <> 0 Then
                subArray = AppendA.Split("|"c)
                ' Scan for each variable
                For vrCount = subArray.GetLowerBound(0) To subArray.GetUpperBound(0)
                    ' find the variable
                    If CStr(subArray(vrCount)).IndexOf("=") > -1 Then
                        ' Replace the values.
                        Dim testArray As Array = subArray(vrCount).split("=")
                        ' let's make sure these names and values follow proper html encoding rules
                        argItem = testArray(0)
                    Else
                        argItem = subArray(vrCount)
                    End If

                    If Not HashV.ContainsKey(argItem) Then
                        HashV.Add(argItem, Nothing)
                        mergeVar = mergeVar & subArray(vrCount) & "|"
                    End If
                Next
                subArray = AppendB.Split("|"c)
                ' Scan for each variable
                For vrCount = subArray.GetLowerBound(0) To subArray.GetUpperBound(0)
                    ' find the variable
                    If CStr(subArray(vrCount)).IndexOf("=") > -1 Then
                        ' Replace the values.
                        Dim testArray As Array = subArray(vrCount).split("=")
                        ' let's make sure these names and values follow proper html encoding rules
                        argItem = testArray(0)
                    Else
                        argItem = subArray(vrCount)
                    End If

                    If Not HashV.ContainsKey(argItem) Then
                        HashV.Add(argItem, Nothing)
                        mergeVar = mergeVar & subArray(vrCount) & "|"
                    End If
                Next
                ' remove the last token if it exists
                If mergeVar.EndsWith("|") Then
                    mergeVar = mergeVar.TrimEnd("|"c)
                End If
                Return mergeVar
            Else
                Return AppendA & AppendB
            End If

        End Function

        ''' <summary>
        '''  This function returns a boolean on whether the input fields either require conversion to entities
        '''  or return a false positive when an input string like <IMG SRC=JaVaScRiPt:alert('XSS')>
        '''</summary>
        '''<param name="strIn">Is the string you wish to check.</param>
        Shared Function DetectExtendedInput(ByVal strIn As String, Optional ByVal scanString As String = "`~!@#$%^&*()-+={}[]|\:;'<>,.?/\") As Boolean
            ' True when strIn holds any character of scanString. The space is not in the default
            ' set, and an empty scanString gives False.
            If strIn Is Nothing Then strIn = ""
            If scanString Is Nothing Then scanString = ""
            If strIn.IndexOfAny(scanString.ToCharArray()) > -1 Then
                Return True
            Else
                Return False
            End If
        End Function

        Shared Function CleanExtendedInput(ByVal strIn As String, Optional ByVal scanString As String = "`~!@#$%^&*()-+={}[]|\:;'<>,.?/\", Optional ByVal IgnoreSpace As Boolean = False, Optional ByVal replaceWithChar As String = "") As String
            Try
                ' Example with the defaults and "_" as replacement: "a-b c" becomes "a_bc",
                ' because spaces are dropped before punctuation is replaced.
                If strIn Is Nothing Then strIn = ""
                If scanString Is Nothing Then scanString = ""
                If IgnoreSpace = False Then strIn = strIn.Replace(" ", "")
                ' replaceWithChar is cleaned first. A replacement containing a scanned character
                ' would otherwise be found again by the loop below, which would never end.
                If replaceWithChar.IndexOfAny(scanString.ToCharArray()) > -1 Then
                    replaceWithChar = CleanExtendedInput(replaceWithChar, scanString, False)
                End If
                Dim value As Integer
                While strIn.IndexOfAny(scanString.ToCharArray()) <> -1
                    value = strIn.IndexOfAny(scanString.ToCharArray())
                    strIn = strIn.Remove(value, 1)
                    If replaceWithChar.Length > 0 Then
                        strIn = strIn.Insert(value, replaceWithChar)
                    End If
                End While
            Catch ex As Exception
                strIn = ""
            End Try
            Return strIn
        End Function

        ''' <summary>
        ''' This function will clean a string of alphanumerics
        ''' </summary>
        ''' <remarks>has been modified to allow spaces and replaces spaces with underscores</remarks>
        Shared Function CleanInput(ByVal strIn As String, Optional ByVal AllowSpace As Boolean = False) As String
            ' Replace invalid characters with empty words.
            Try
                ' Keeps word characters (\w covers letters in any script, digits and "_"), ".",
                ' "@" and "-". With AllowSpace, spaces survive by being swapped for "_" and back,
                ' so an underscore already in the text also comes out as a space: "a_b c!" gives
                ' "a b c".
                If strIn Is Nothing Then strIn = ""
                If AllowSpace Then
                    ' keep spaces by swapping them with underscores during the clean
                    strIn = strIn.Replace(" ", "_")
                    strIn = System.Text.RegularExpressions.Regex.Replace(strIn, "[^\w\.@-]", "")
                    strIn = strIn.Replace("_", " ")
                Else
                    strIn = System.Text.RegularExpressions.Regex.Replace(strIn, "[^\w\.@-]", "")
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
                strIn = ""
            End Try
            Return strIn
        End Function

        Shared Function ClearHTMLTags(ByVal strHTML As Object) As String
            Try
                ' Removes everything from "<" to the next ">". A "<" with no ">" after it stays,
                ' so "<b>Hi</b> 3 < 4" gives "Hi 3 < 4".
                If strHTML Is Nothing Then strHTML = ""
                ' Get rid of any html strings
                Return System.Text.RegularExpressions.Regex.Replace(strHTML, "<[^>]*>", "", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            ' Return an unadulterated string.
            Return CType(strHTML, String)
        End Function

        ''' <summary>
        ''' Removes a specified variable from the querystring
        ''' </summary>
        ''' <param name="QueryString">Raw querystring... x=1&y=2</param>
        ''' <param name="Var">The variable to remove... y</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function removeVar(ByVal QueryString As String, ByVal Var As String, Optional ByVal CanRequest As Boolean = False, Optional ByVal AppendAmber As Boolean = True, Optional ByVal CaseSensitive As Boolean = False) As String
            'Removes a specified variable from the querystring "x=1&y=2" would remove y
            'expects standard Query format as passed to server
            Dim firstAmpIsQMark As Boolean = False
            ' Matches the key only after "&" or "?" and only when "=" follows; case is ignored by
            ' default. With the defaults, removing y from "x=1&y=2" gives "&x=1&", or "&x=1" when
            ' AppendAmber is False. Removing y from "/p.aspx?y=2&x=1" gives "/p.aspx?x=1&",
            ' because the next "&" becomes "?". A found key returns lowercased text unless
            ' CaseSensitive is set. A missing key returns the original text, and an empty query
            ' gives "".
            Dim theMain, tempVar, removedVar, orgVar As String
            orgVar = Var
            removedVar = ""
            tempVar = ""
            firstAmpIsQMark = False
            theMain = QueryString
            Try
                If QueryString Is Nothing Then QueryString = ""
                If Var Is Nothing Then Var = ""
                If Not CaseSensitive Then
                    Var = Var.ToLower
                    QueryString = QueryString.ToLower
                End If
                If QueryString.Length = 0 Then
                    Return removedVar
                End If
                ' Check the request object.
                If CanRequest Then
                    ' With CanRequest, a key the current request lacks skips the search, and the
                    ' query goes straight to the ampersand handling.
                    If Not Request Is Nothing Then
                        If Request(Var) Is Nothing Then
                            ' remove it since it wasn't there anyways.
                            removedVar = QueryString
                            GoTo AppendAmb
                        End If
                    End If
                End If
                ' ensure that the querystring begins with an ampersand
                If QueryString.IndexOfAny("//") = -1 And Not QueryString.StartsWith("&") And Not QueryString.StartsWith("?") Then
                    QueryString = "&" & QueryString
                End If
                ' check ampersand variable
                If QueryString.LastIndexOf("&" & Var & "=") <> -1 Then
                    Var = "&" & Var & "="
                    removedVar = Left(QueryString, QueryString.LastIndexOf(Var)) _
                    & Right(QueryString, IIf(QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1) <> -1, QueryString.Length - QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1), 0))
                ElseIf QueryString.LastIndexOf("?" & Var & "=") <> -1 Then
                    Var = "?" & Var & "="
                    firstAmpIsQMark = True
                    tempVar = Right(QueryString, IIf(QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1) <> -1, QueryString.Length - QueryString.IndexOf("&", QueryString.IndexOf(Var) + 1), 0))
                    ' Make sure the new first character becomes a question mark
                    If tempVar.StartsWith("&") Then
                        tempVar = "?" & tempVar.TrimStart("&"c)
                    End If
                    removedVar = Left(QueryString, QueryString.LastIndexOf(Var)) & tempVar
                Else
                    ' NOT FOUND - ADD BACK IN WITHOUT MODIFICATION
                    removedVar = theMain
                End If
AppendAmb:      If removedVar.EndsWith("&") And Not AppendAmber Then
                    Return removedVar.TrimEnd("&"c)
                ElseIf removedVar.EndsWith("&") Or Not AppendAmber Then
                    Return removedVar
                Else
                    Return removedVar & "&"
                End If
            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try
            Return removedVar
        End Function

#End Region

#Region "Security"
        Public Function ReturnToPage(ByVal UsersID As Integer, ByVal PortalID As Integer) As String
            Dim theReturn As String = CStr(Context.Items("System.Address") & "default.aspx")
            Try
                ' Lets retrieve the information
                Dim aSqlConnection As New SqlClient.SqlConnection(mConnection)
                Dim aSqlCommand As New SqlClient.SqlCommand("lgk_ReturnToPage", aSqlConnection)
                aSqlCommand.CommandType = CommandType.StoredProcedure

                Dim paramUsersID As SqlClient.SqlParameter = New SqlClient.SqlParameter("@UsersID", SqlDbType.Int, 4)
                paramUsersID.Value = UsersID
                aSqlCommand.Parameters.Add(paramUsersID)

                Dim paramPortalID As SqlClient.SqlParameter = New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                aSqlCommand.Parameters.Add(paramPortalID)

                ' Add the directory parameter
                Dim paramDescription As New SqlClient.SqlParameter("@Location", SqlDbType.NVarChar, 250)
                ' @Location holds at most 250 characters.
                paramDescription.Direction = ParameterDirection.Output
                aSqlCommand.Parameters.Add(paramDescription)

                ' Open the connection, execute command
                aSqlConnection.Open()
                beldaVan.Data.Base.ExecuteNonQueryAndClose(aSqlCommand)

                ' verify there is no error Message coming back from SQL
                If Not paramDescription.Value Is Nothing And Not paramDescription.Value Is DBNull.Value Then
                    theReturn = CStr(paramDescription.Value)
                Else
                    theReturn = ""
                End If

                ' Assign the Variable before returning it
                If Not theReturn Is Nothing AndAlso theReturn.Length > 0 Then
                    If theReturn.IndexOf(Context.Items("Return.Address")) > -1 Then
                        theReturn = theReturn.Replace(Context.Items("Return.Address"), Context.Items("System.Address"))
                    End If
                Else
                    ' Redirect to the Front Page
                    theReturn = CStr(Context.Items("System.Address") & "default.aspx")
                End If

            Catch ex As Exception
                ExceptionManagement.ExceptionManager.Publish(ex)
            End Try

            Return theReturn
        End Function

#End Region

#End Region

    End Class

End Namespace
