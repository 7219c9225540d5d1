' Reads and writes calendar bar records, and the calendar series rows linked to them, entirely
' through SQL Server stored procedures called with System.Data.SqlClient. Each public method
' builds its own SqlConnection from mConnection, binds named parameters and runs one procedure.
' Results come back as an open SqlDataReader, a filled DataSet, a single CalendarBar or
' CalendarSeries object, or an array built from the DataSet methods. Writes go through
' SaveCalendarBar and SaveCalendarSeries, which pick Add or Update by whether the object's ID is
' positive; the SaveAll methods loop over dirty objects and call them. Every catch hands the
' exception to RaiseError when ThrowErrors is set and otherwise publishes it, then returns a
' fallback such as 0, False, Nothing or a DataSet holding one empty table named "blank".
#Region " Namespaces "

Imports System.net.mail
Imports System.Web
Imports System.Web.UI
Imports System.text

Imports System.Data.SqlClient

Imports beldaVan.Data
Imports beldaVan.Support
Imports BrivaVan.Transport

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports System.ComponentModel
Imports Xheo.Licensing
#End Region

Namespace Data
''' <summary>
''' The LicenseProvider attribute tells LicenseManager which provider to ask when the constructor
''' validates, so whether an instance can be created depends on that provider granting a license.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class CalendarBarDB
    Inherits Base

    ''' <summary>
    ''' Holds the license granted by LicenseManager.Validate in the constructor for the life of the
    ''' instance; Dispose disposes it and clears it, so a second Dispose finds Nothing and skips the
    ''' release.
    ''' </summary>
    Private _license As License = Nothing
    Private objPageUtils As Utilities

#Region " Dispose "
    ''' <summary>
    ''' Releases the license only when Disposing is True. With False the method does nothing,
    ''' following the usual pattern in which managed objects are left alone on the finalizer path.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' Dispose managed resources.
            If Not _license Is Nothing Then
                _license.Dispose()
                ' Clearing the field after disposing makes a repeated call skip the block, so the
                ' same license is not disposed twice.
                _license = Nothing
            End If
        End If
    End Sub
#End Region


#Region "   Constructors   "
    ''' <summary>
    ''' Passes the connection string to Base first, then validates the license, so the base part of
    ''' the object is set up before licensing can stop construction.
    ''' </summary>
    Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        ' LicenseManager.Validate throws LicenseException when no valid license can be granted.
        ' Construction then fails and the caller gets no instance.
        _license = LicenseManager.Validate(GetType(CalendarBarDB), Me)
    End Sub
#End Region

#Region "   Calendar Bar Methods    "
    ' Delete a single CalendarBar
    Public Function DeleteCalendarBar(ByVal IDCalendarBar As Integer) As Boolean
        ' Starts as success and is set to False only in the catch block. True therefore means the
        ' procedure ran without an error, not that a row with this ID existed; an unknown ID still
        ' returns True as far as this method can tell.
        Dim blnRtn As Boolean = True

        Try

            ' A fresh SqlConnection is built on every call. No connection object is kept on the
            ' instance, so nothing carries over between calls.
            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_DeleteCalendarBar", cn)
            ' StoredProcedure makes SqlClient call lgk_DeleteCalendarBar by name with the bound
            ' parameters, instead of running the name as SQL text.
            cmd.CommandType = CommandType.StoredProcedure

            ' Int with size 4 matches the four-byte SQL int. Stored procedure parameters are bound
            ' by name, so @IDCalendarBar must match the procedure's declaration exactly, while the
            ' order of the Add calls does not matter.
            Dim prmIDCalendarBar As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            prmIDCalendarBar.Value = IDCalendarBar
            cmd.Parameters.Add(prmIDCalendarBar)

            ' The connection is opened here, before the call below, so ExecuteNonQueryAndClose
            ' receives a command whose connection is already open.
            cn.Open()

            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            ' This error path is shared by every method in the class. With ThrowErrors set, the
            ' exception goes to RaiseError; otherwise it is published through the Exception
            ' Management Application Block's ExceptionManager. If RaiseError returns instead of
            ' throwing, the lines after this branch still run.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Runs after either branch, so the caller sees False whenever opening the connection,
            ' building the command or running the procedure failed.
            blnRtn = False
        End Try

        Return blnRtn
    End Function

    ' Save and update the array of CalendarBar objects
    Public Function SaveAllCalendarBar(ByRef objCalendarBar() As CalendarBar) As Integer

        ' SaveAllCalendarBar
        'modification history
        '4/14/2005  Created
        '4/18/2005  Added return guard

        ' Check that there is anything to save!
        If objCalendarBar Is Nothing Then Return -1

        Dim objSingleCalendarBar As CalendarBar
        ' Counts only objects that were dirty and whose save returned a positive ID; clean objects
        ' and failed saves are not counted. Example: five objects, three of them dirty and one of
        ' those failing, give 2.
        Dim lCount As Integer = 0

        Try
            ' Objects are saved one at a time, each through SaveCalendarBar on its own connection,
            ' with no transaction across the array. Saves that finished earlier stay in place if a
            ' later one fails.
            For Each objSingleCalendarBar In objCalendarBar
                ' Objects whose IsDirty is False are skipped without any database call. An element
                ' that is Nothing throws here and ends the loop through the catch below.
                If objSingleCalendarBar.IsDirty Then
                    ' SaveCalendarBar returns the new or existing ID on success and 0 on failure,
                    ' so > 0 is the success test. A newly inserted object also gets its ID written
                    ' back into this array element.
                    If SaveCalendarBar(objSingleCalendarBar) > 0 Then
                        ' Keep track of how many actually get saved
                        lCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ' Only a Nothing element or an error that escapes SaveCalendarBar ends up here. The
            ' loop stops at that element, and items after it are not attempted.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        ' Returns the count reached before any error, so a partial run shows up as a smaller
        ' number rather than as a failure code. -1 is returned only for a Nothing array, by the
        ' guard above.
        Return lCount
    End Function

    ' Returns a single CalendarBar object given the passed CalendarBarID. 
    Public Function GetSingleCalendarBarOBJ(ByVal IDCalendarBar As Integer) As CalendarBar
        ' Stays Nothing unless a row is read, so the caller gets Nothing both for an ID with no
        ' row and for any error.
        Dim objNewCalendarBar As CalendarBar = Nothing

        Try
            Dim objConnection As New SqlConnection(mConnection)
            Dim objCommand As New SqlCommand("lgk_GetSingleCalendarBar", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            Dim objparamIDCalendarBar3 As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            objparamIDCalendarBar3.Value = IDCalendarBar
            objCommand.Parameters.Add(objparamIDCalendarBar3)

            ' Opened explicitly because ExecuteReader needs an open connection; the DataSet
            ' methods below instead let Fill manage the connection.
            objConnection.Open()

            Dim reader As SqlDataReader
            ' CloseConnection ties the connection to the reader, so the reader.Close in the
            ' Finally block below also closes the connection opened above.
            reader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)

            ' This inner Try/Finally closes the reader, and with it the connection, even when a
            ' column cast below throws. The exception then carries on to the outer catch.
            Try

            If Not reader Is Nothing Then
                ' Only the first row is read. If the procedure returns more than one row, the
                ' others are ignored.
                If reader.Read() Then
                    objNewCalendarBar = New CalendarBar
                    ' Columns are read by name, so their order in the result does not matter, but
                    ' every name must be present. A missing column throws
                    ' IndexOutOfRangeException, and a DBNull value makes CType throw
                    ' InvalidCastException; either turns the whole result into Nothing.
                    objNewCalendarBar.IDCalendarBar = CType(reader("IDCalendarBar"), Integer)
                    objNewCalendarBar.CreatedByUsersID = CType(reader("CreatedByUsersID"), Integer)
                    objNewCalendarBar.CreatedDate = CType(reader("CreatedDate"), Date)
                    objNewCalendarBar.iName = CType(reader("iName"), String)
                    objNewCalendarBar.Title = CType(reader("Title"), String)
                    objNewCalendarBar.PortalID = CType(reader("PortalID"), Integer)
                    objNewCalendarBar.CalendarTypeID = CType(reader("CalendarTypeID"), Integer)
                    ' ShowTitle is read as an Integer, while the Display flags below are read as
                    ' Boolean, so each column must keep its type in the procedure's result.
                    objNewCalendarBar.ShowTitle = CType(reader("ShowTitle"), Integer)
                    objNewCalendarBar.startDate = CType(reader("startDate"), Date)
                    objNewCalendarBar.endDate = CType(reader("endDate"), Date)
                    objNewCalendarBar.dayOfWeek = CType(reader("dayOfWeek"), Integer)
                    objNewCalendarBar.cGridLines = CType(reader("cGridLines"), Integer)
                    objNewCalendarBar.cVisibleDay = CType(reader("cVisibleDay"), Integer)
                    objNewCalendarBar.cNextPrev = CType(reader("cNextPrev"), Integer)
                    objNewCalendarBar.cTitle = CType(reader("cTitle"), Integer)
                    objNewCalendarBar.cPreset = CType(reader("cPreset"), Integer)
                    ' A SQL bit column arrives as a Boolean, which CType accepts directly.
                    objNewCalendarBar.DisplayTitle = CType(reader("DisplayTitle"), Boolean)
                    objNewCalendarBar.DisplayFooter = CType(reader("DisplayFooter"), Boolean)
                    objNewCalendarBar.DisplayNextPrev = CType(reader("DisplayNextPrev"), Boolean)
                    objNewCalendarBar.DisplayMonth = CType(reader("DisplayMonth"), Boolean)
                    objNewCalendarBar.DisplayYear = CType(reader("DisplayYear"), Boolean)
                    objNewCalendarBar.WeekendDayStyle = CType(reader("WeekendDayStyle"), String)
                    objNewCalendarBar.DayStyle = CType(reader("DayStyle"), String)
                    objNewCalendarBar.OtherMonthDayStyle = CType(reader("OtherMonthDayStyle"), String)
                    objNewCalendarBar.TitleStyle = CType(reader("TitleStyle"), String)
                    objNewCalendarBar.FooterStyle = CType(reader("FooterStyle"), String)
                    objNewCalendarBar.TodayDayStyle = CType(reader("TodayDayStyle"), String)
                    objNewCalendarBar.SelectedDayStyle = CType(reader("SelectedDayStyle"), String)
                    objNewCalendarBar.NextPrevStyle = CType(reader("NextPrevStyle"), String)
                    objNewCalendarBar.DayHeaderStyle = CType(reader("DayHeaderStyle"), String)
                    objNewCalendarBar.DropDownStyle = CType(reader("DropDownStyle"), String)
                    objNewCalendarBar.AppendVars = CType(reader("AppendVars"), String)
                    objNewCalendarBar.LinkURL = CType(reader("LinkURL"), String)
                    objNewCalendarBar.LinkInternal = CType(reader("LinkInternal"), Boolean)
                    objNewCalendarBar.LinktabID = CType(reader("LinktabID"), Integer)
                    objNewCalendarBar.LinkElementsID = CType(reader("LinkElementsID"), Integer)
                    objNewCalendarBar.LinkPortalID = CType(reader("LinkPortalID"), Integer)
                    objNewCalendarBar.Release = CType(reader("Release"), Integer)
                    ' LastUpdated is only read back here. The write methods stamp it themselves
                    ' with the current date, so a value set on the object is never sent.
                    objNewCalendarBar.LastUpdated = CType(reader("LastUpdated"), Date)

                End If
            End If

            Finally
            If Not reader Is Nothing Then
                ' Because of CommandBehavior.CloseConnection, closing the reader also closes the
                ' connection.
                reader.Close()
            End If
            End Try

        Catch ex As Exception
            ' Reset so that an object left half filled by a failed cast is never returned; the
            ' caller sees Nothing instead.
            objNewCalendarBar = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return objNewCalendarBar
    End Function

    ' Returns a DataSet with a single CalendarBar given the passed CalendarBarID. 
    Public Function GetSingleCalendarBarDS(ByVal IDCalendarBar As Integer) As DataSet
        Dim objDataSet As DataSet

        Try
            Dim objConnection As New SqlConnection(mConnection)
            ' Runs the same procedure as GetSingleCalendarBarOBJ but keeps the raw rows in a
            ' DataSet. Callers therefore receive every column the procedure returns, including any
            ' that the object methods do not map.
            Dim objDataAdapter As New SqlDataAdapter("lgk_GetSingleCalendarBar", objConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objparamIDCalendarBar As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            objparamIDCalendarBar.Value = IDCalendarBar
            objDataAdapter.SelectCommand.Parameters.Add(objparamIDCalendarBar)

            objDataSet = New DataSet
            ' Fill opens the connection if it is closed, closes it again afterwards and puts the
            ' result set in Tables(0). An ID with no row gives a table that has columns but no
            ' rows.
            objDataAdapter.Fill(objDataSet)

            objConnection.Close()

            Return objDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            'Set up the return data if an error occurred
            objDataSet = New DataSet
            ' On error the caller still gets a DataSet whose Tables(0) exists, as an empty table
            ' named blank. Code that reads Tables(0) or its row count keeps working and simply
            ' sees zero rows.
            objDataSet.Tables.Add(New DataTable("blank"))
            Return objDataSet
        End Try
    End Function

    ' Save and update a single record of a CalendarBar object
    Public Function SaveCalendarBar(ByRef objCalendarBar As CalendarBar) As Integer

        ' SaveCalendarBar
        'modification history
        '4/14/2005  Created

        Dim intNewCalendarBarID As Integer = 0
        ' Check that there is anything to save!
        If objCalendarBar Is Nothing Then Return intNewCalendarBarID

        Try
            ' An ID of zero or below marks an object that has never been stored, so it is
            ' inserted; any positive ID is treated as an existing row and updated. Example: ID 0
            ' goes to AddCalendarBar, ID 12 goes to UpdateCalendarBar.
            If objCalendarBar.IDCalendarBar <= 0 Then
                ' Arguments are passed by position, so their order must match AddCalendarBar's
                ' parameter list exactly. Swapping two Integer or two String fields would still
                ' compile but store the values in the wrong columns.
                intNewCalendarBarID = AddCalendarBar(objCalendarBar.CreatedByUsersID, objCalendarBar.CreatedDate, objCalendarBar.iName, objCalendarBar.Title, objCalendarBar.PortalID, objCalendarBar.CalendarTypeID, objCalendarBar.ShowTitle, objCalendarBar.startDate, objCalendarBar.endDate, objCalendarBar.dayOfWeek, objCalendarBar.cGridLines, objCalendarBar.cVisibleDay, objCalendarBar.cNextPrev, objCalendarBar.cTitle, objCalendarBar.cPreset, objCalendarBar.DisplayTitle, objCalendarBar.DisplayFooter, objCalendarBar.DisplayNextPrev, objCalendarBar.DisplayMonth, objCalendarBar.DisplayYear, objCalendarBar.WeekendDayStyle, objCalendarBar.DayStyle, objCalendarBar.OtherMonthDayStyle, objCalendarBar.TitleStyle, objCalendarBar.FooterStyle, objCalendarBar.TodayDayStyle, objCalendarBar.SelectedDayStyle, objCalendarBar.NextPrevStyle, objCalendarBar.DayHeaderStyle, objCalendarBar.DropDownStyle, objCalendarBar.AppendVars, objCalendarBar.LinkURL, objCalendarBar.LinkInternal, objCalendarBar.LinktabID, objCalendarBar.LinkElementsID, objCalendarBar.LinkPortalID, objCalendarBar.Release)
                ' The ID from AddCalendarBar is written back onto the object, so a later save
                ' updates instead of inserting again. Example: AddCalendarBar returns 57, the
                ' object now carries 57 and the method returns 57. If the add fails it returns 0,
                ' the object keeps 0, and the next save tries another insert.
                objCalendarBar.IDCalendarBar = intNewCalendarBarID
            Else
                ' Uses the same positional rule as the insert call, with the ID placed first to
                ' match UpdateCalendarBar's signature.
                If UpdateCalendarBar(objCalendarBar.IDCalendarBar, objCalendarBar.CreatedByUsersID, objCalendarBar.CreatedDate, objCalendarBar.iName, objCalendarBar.Title, objCalendarBar.PortalID, objCalendarBar.CalendarTypeID, objCalendarBar.ShowTitle, objCalendarBar.startDate, objCalendarBar.endDate, objCalendarBar.dayOfWeek, objCalendarBar.cGridLines, objCalendarBar.cVisibleDay, objCalendarBar.cNextPrev, objCalendarBar.cTitle, objCalendarBar.cPreset, objCalendarBar.DisplayTitle, objCalendarBar.DisplayFooter, objCalendarBar.DisplayNextPrev, objCalendarBar.DisplayMonth, objCalendarBar.DisplayYear, objCalendarBar.WeekendDayStyle, objCalendarBar.DayStyle, objCalendarBar.OtherMonthDayStyle, objCalendarBar.TitleStyle, objCalendarBar.FooterStyle, objCalendarBar.TodayDayStyle, objCalendarBar.SelectedDayStyle, objCalendarBar.NextPrevStyle, objCalendarBar.DayHeaderStyle, objCalendarBar.DropDownStyle, objCalendarBar.AppendVars, objCalendarBar.LinkURL, objCalendarBar.LinkInternal, objCalendarBar.LinktabID, objCalendarBar.LinkElementsID, objCalendarBar.LinkPortalID, objCalendarBar.Release) Then
                    ' On a successful update the existing ID is returned, so both branches report
                    ' success as a positive number. A False from UpdateCalendarBar leaves the
                    ' result at 0.
                    intNewCalendarBarID = objCalendarBar.IDCalendarBar
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any exception, including one raised while writing the ID back, makes the method
            ' report 0, which SaveAllCalendarBar counts as not saved.
            intNewCalendarBarID = 0
        End Try

        Return intNewCalendarBarID
    End Function

    ' Return an array of CalendarBar objects.
    Public Function GetCalendarBarOBJ(Optional ByVal PortalID As Integer = -1) As CalendarBar()

        Dim objDataSet As DataSet
        Dim objDataView As DataView
        Dim objDataRowView As DataRowView
        Dim objCalendarBarColl() As CalendarBar

        ' Builds the objects from GetCalendarBarDS rather than from its own query. PortalID is
        ' forwarded unchanged, -1 by default, and only the procedure interprets it.
        Try

            ' Get a DataSet of records
            objDataSet = GetCalendarBarDS(PortalID)
            ' Transform the DataSet to a DataView... easier to work with, 
            ' and then populate the array of objects
            objDataView = New DataView(objDataSet.Tables(0))

            ' The DataView has no filter or sort, so it lists every row of Tables(0) in table
            ' order. An error inside GetCalendarBarDS yields its empty blank table, so a failure
            ' also takes the else branch and returns Nothing, the same as no rows.
            If objDataView.Count > 0 Then
                ' ReDim with Count - 1 as the upper bound gives exactly one slot per row, because
                ' VB array bounds are inclusive. Example: 3 rows make indices 0 to 2.
                ReDim objCalendarBarColl(objDataView.Count - 1)

                Dim ctr As Integer = 0
                ' ctr advances once per row, so row n of the view lands in slot n.
                For Each objDataRowView In objDataView
                    ' The constructor is called by position with the same columns
                    ' GetSingleCalendarBarOBJ sets through properties, so the argument order must
                    ' match CalendarBar's constructor. A DBNull or missing column throws and sends
                    ' the whole call to the catch, which returns Nothing rather than a partial
                    ' array.
                    objCalendarBarColl(ctr) = New CalendarBar( _
                        CType(objDataRowView("IDCalendarBar"), Integer), _
                        CType(objDataRowView("CreatedByUsersID"), Integer), _
                        CType(objDataRowView("CreatedDate"), Date), _
                        CType(objDataRowView("iName"), String), _
                        CType(objDataRowView("Title"), String), _
                        CType(objDataRowView("PortalID"), Integer), _
                        CType(objDataRowView("CalendarTypeID"), Integer), _
                        CType(objDataRowView("ShowTitle"), Integer), _
                        CType(objDataRowView("startDate"), Date), _
                        CType(objDataRowView("endDate"), Date), _
                        CType(objDataRowView("dayOfWeek"), Integer), _
                        CType(objDataRowView("cGridLines"), Integer), _
                        CType(objDataRowView("cVisibleDay"), Integer), _
                        CType(objDataRowView("cNextPrev"), Integer), _
                        CType(objDataRowView("cTitle"), Integer), _
                        CType(objDataRowView("cPreset"), Integer), _
                        CType(objDataRowView("DisplayTitle"), Boolean), _
                        CType(objDataRowView("DisplayFooter"), Boolean), _
                        CType(objDataRowView("DisplayNextPrev"), Boolean), _
                        CType(objDataRowView("DisplayMonth"), Boolean), _
                        CType(objDataRowView("DisplayYear"), Boolean), _
                        CType(objDataRowView("WeekendDayStyle"), String), _
                        CType(objDataRowView("DayStyle"), String), _
                        CType(objDataRowView("OtherMonthDayStyle"), String), _
                        CType(objDataRowView("TitleStyle"), String), _
                        CType(objDataRowView("FooterStyle"), String), _
                        CType(objDataRowView("TodayDayStyle"), String), _
                        CType(objDataRowView("SelectedDayStyle"), String), _
                        CType(objDataRowView("NextPrevStyle"), String), _
                        CType(objDataRowView("DayHeaderStyle"), String), _
                        CType(objDataRowView("DropDownStyle"), String), _
                        CType(objDataRowView("AppendVars"), String), _
                        CType(objDataRowView("LinkURL"), String), _
                        CType(objDataRowView("LinkInternal"), Boolean), _
                        CType(objDataRowView("LinktabID"), Integer), _
                        CType(objDataRowView("LinkElementsID"), Integer), _
                        CType(objDataRowView("LinkPortalID"), Integer), _
                        CType(objDataRowView("Release"), Integer), _
                        CType(objDataRowView("LastUpdated"), Date))
                    ctr += 1
                Next

                Return objCalendarBarColl
            Else
                ' No rows gives Nothing, not an empty array, so callers must test for Nothing
                ' before looping.
                Return Nothing
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try

    End Function

    ' Returns the new PK of a CalendarBar after adding it.
    Public Function AddCalendarBar( _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As Date, _
        ByVal iName As String, _
        ByVal Title As String, _
        ByVal PortalID As Integer, _
        ByVal CalendarTypeID As Integer, _
        ByVal ShowTitle As Integer, _
        ByVal startDate As Date, _
        ByVal endDate As Date, _
        ByVal dayOfWeek As Integer, _
        ByVal cGridLines As Integer, _
        ByVal cVisibleDay As Integer, _
        ByVal cNextPrev As Integer, _
        ByVal cTitle As Integer, _
        ByVal cPreset As Integer, _
        ByVal DisplayTitle As Boolean, _
        ByVal DisplayFooter As Boolean, _
        ByVal DisplayNextPrev As Boolean, _
        ByVal DisplayMonth As Boolean, _
        ByVal DisplayYear As Boolean, _
        ByVal WeekendDayStyle As String, _
        ByVal DayStyle As String, _
        ByVal OtherMonthDayStyle As String, _
        ByVal TitleStyle As String, _
        ByVal FooterStyle As String, _
        ByVal TodayDayStyle As String, _
        ByVal SelectedDayStyle As String, _
        ByVal NextPrevStyle As String, _
        ByVal DayHeaderStyle As String, _
        ByVal DropDownStyle As String, _
        ByVal AppendVars As String, _
        ByVal LinkURL As String, _
        ByVal LinkInternal As Boolean, _
        ByVal LinktabID As Integer, _
        ByVal LinkElementsID As Integer, _
        ByVal LinkPortalID As Integer, _
        ByVal Release As Integer) As Integer

        ' Holds the ID read from the output parameter. It is set to 0 on any failure, which
        ' SaveCalendarBar treats as not saved.
        Dim intNewCalendarBarID As Integer

        Try

            Dim cn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_AddCalendarBar", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' Declared as an output parameter with no value. The procedure fills in the new row's
            ' key, which can be read only after the command has run.
            Dim prmCalendarBarID As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            prmCalendarBarID.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmCalendarBarID)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)

            ' DateTime parameters are sent with size 8, the width of a SQL datetime. The caller's
            ' CreatedDate is stored as given, including its time part.
            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)

            ' For variable-length types, SqlClient sends at most Size characters, so an iName or
            ' Title longer than 150 characters is cut when sent.
            Dim prmiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            prmiName.Value = iName
            cmd.Parameters.Add(prmiName)

            Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            prmTitle.Value = Title
            cmd.Parameters.Add(prmTitle)

            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cmd.Parameters.Add(prmPortalID)

            Dim prmCalendarTypeID As New SqlParameter("@CalendarTypeID", SqlDbType.Int, 4)
            prmCalendarTypeID.Value = CalendarTypeID
            cmd.Parameters.Add(prmCalendarTypeID)

            ' ShowTitle is sent as an Int, unlike the display flags below, which are sent as bits.
            Dim prmShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Int, 4)
            prmShowTitle.Value = ShowTitle
            cmd.Parameters.Add(prmShowTitle)

            Dim prmstartDate As New SqlParameter("@startDate", SqlDbType.DateTime, 8)
            prmstartDate.Value = startDate
            cmd.Parameters.Add(prmstartDate)

            Dim prmendDate As New SqlParameter("@endDate", SqlDbType.DateTime, 8)
            prmendDate.Value = endDate
            cmd.Parameters.Add(prmendDate)

            Dim prmdayOfWeek As New SqlParameter("@dayOfWeek", SqlDbType.Int, 4)
            prmdayOfWeek.Value = dayOfWeek
            cmd.Parameters.Add(prmdayOfWeek)

            Dim prmcGridLines As New SqlParameter("@cGridLines", SqlDbType.Int, 4)
            prmcGridLines.Value = cGridLines
            cmd.Parameters.Add(prmcGridLines)

            Dim prmcVisibleDay As New SqlParameter("@cVisibleDay", SqlDbType.Int, 4)
            prmcVisibleDay.Value = cVisibleDay
            cmd.Parameters.Add(prmcVisibleDay)

            Dim prmcNextPrev As New SqlParameter("@cNextPrev", SqlDbType.Int, 4)
            prmcNextPrev.Value = cNextPrev
            cmd.Parameters.Add(prmcNextPrev)

            Dim prmcTitle As New SqlParameter("@cTitle", SqlDbType.Int, 4)
            prmcTitle.Value = cTitle
            cmd.Parameters.Add(prmcTitle)

            Dim prmcPreset As New SqlParameter("@cPreset", SqlDbType.Int, 4)
            prmcPreset.Value = cPreset
            cmd.Parameters.Add(prmcPreset)

            ' CInt(True) is -1 in VB, so Math.Abs maps True to 1 and False to 0 before the value
            ' goes into the bit parameter. Example: DisplayTitle True gives CInt -1, and Abs turns
            ' that into 1.
            Dim prmDisplayTitle As New SqlParameter("@DisplayTitle", SqlDbType.Bit, 1)
            prmDisplayTitle.Value = Math.Abs(CInt(DisplayTitle))
            cmd.Parameters.Add(prmDisplayTitle)

            Dim prmDisplayFooter As New SqlParameter("@DisplayFooter", SqlDbType.Bit, 1)
            prmDisplayFooter.Value = Math.Abs(CInt(DisplayFooter))
            cmd.Parameters.Add(prmDisplayFooter)

            Dim prmDisplayNextPrev As New SqlParameter("@DisplayNextPrev", SqlDbType.Bit, 1)
            prmDisplayNextPrev.Value = Math.Abs(CInt(DisplayNextPrev))
            cmd.Parameters.Add(prmDisplayNextPrev)

            Dim prmDisplayMonth As New SqlParameter("@DisplayMonth", SqlDbType.Bit, 1)
            prmDisplayMonth.Value = Math.Abs(CInt(DisplayMonth))
            cmd.Parameters.Add(prmDisplayMonth)

            Dim prmDisplayYear As New SqlParameter("@DisplayYear", SqlDbType.Bit, 1)
            prmDisplayYear.Value = Math.Abs(CInt(DisplayYear))
            cmd.Parameters.Add(prmDisplayYear)

            ' Each style string from here to DropDownStyle is limited to 50 characters by its
            ' parameter size.
            Dim prmWeekendDayStyle As New SqlParameter("@WeekendDayStyle", SqlDbType.NVarChar, 50)
            prmWeekendDayStyle.Value = WeekendDayStyle
            cmd.Parameters.Add(prmWeekendDayStyle)

            Dim prmDayStyle As New SqlParameter("@DayStyle", SqlDbType.NVarChar, 50)
            prmDayStyle.Value = DayStyle
            cmd.Parameters.Add(prmDayStyle)

            Dim prmOtherMonthDayStyle As New SqlParameter("@OtherMonthDayStyle", SqlDbType.NVarChar, 50)
            prmOtherMonthDayStyle.Value = OtherMonthDayStyle
            cmd.Parameters.Add(prmOtherMonthDayStyle)

            Dim prmTitleStyle As New SqlParameter("@TitleStyle", SqlDbType.NVarChar, 50)
            prmTitleStyle.Value = TitleStyle
            cmd.Parameters.Add(prmTitleStyle)

            Dim prmFooterStyle As New SqlParameter("@FooterStyle", SqlDbType.NVarChar, 50)
            prmFooterStyle.Value = FooterStyle
            cmd.Parameters.Add(prmFooterStyle)

            Dim prmTodayDayStyle As New SqlParameter("@TodayDayStyle", SqlDbType.NVarChar, 50)
            prmTodayDayStyle.Value = TodayDayStyle
            cmd.Parameters.Add(prmTodayDayStyle)

            Dim prmSelectedDayStyle As New SqlParameter("@SelectedDayStyle", SqlDbType.NVarChar, 50)
            prmSelectedDayStyle.Value = SelectedDayStyle
            cmd.Parameters.Add(prmSelectedDayStyle)

            Dim prmNextPrevStyle As New SqlParameter("@NextPrevStyle", SqlDbType.NVarChar, 50)
            prmNextPrevStyle.Value = NextPrevStyle
            cmd.Parameters.Add(prmNextPrevStyle)

            Dim prmDayHeaderStyle As New SqlParameter("@DayHeaderStyle", SqlDbType.NVarChar, 50)
            prmDayHeaderStyle.Value = DayHeaderStyle
            cmd.Parameters.Add(prmDayHeaderStyle)

            Dim prmDropDownStyle As New SqlParameter("@DropDownStyle", SqlDbType.NVarChar, 50)
            prmDropDownStyle.Value = DropDownStyle
            cmd.Parameters.Add(prmDropDownStyle)

            ' AppendVars allows 150 characters; LinkURL below allows 400.
            Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            prmAppendVars.Value = AppendVars
            cmd.Parameters.Add(prmAppendVars)

            Dim prmLinkURL As New SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
            prmLinkURL.Value = LinkURL
            cmd.Parameters.Add(prmLinkURL)

            ' LinkInternal gets the same True-to-1, False-to-0 conversion as the display flags.
            Dim prmLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
            prmLinkInternal.Value = Math.Abs(CInt(LinkInternal))
            cmd.Parameters.Add(prmLinkInternal)

            Dim prmLinktabID As New SqlParameter("@LinktabID", SqlDbType.Int, 4)
            prmLinktabID.Value = LinktabID
            cmd.Parameters.Add(prmLinktabID)

            Dim prmLinkElementsID As New SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
            prmLinkElementsID.Value = LinkElementsID
            cmd.Parameters.Add(prmLinkElementsID)

            Dim prmLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
            prmLinkPortalID.Value = LinkPortalID
            cmd.Parameters.Add(prmLinkPortalID)

            ' Release is sent as the caller supplies it. FlipCalendarBarRelease changes it later
            ' through its own procedure.
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)

            Dim prmLastupdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is never taken from the caller. It is always the current local date with
            ' the time at midnight, so every save made on the same day gets the same stamp
            ' whatever the hour.
            prmLastupdated.Value = System.DateTime.Today
            cmd.Parameters.Add(prmLastupdated)

            ' Opened here because the helper below expects a command whose connection is already
            ' open.
            cn.Open()

            ' The procedure must run before the output value is read; before execution
            ' prmCalendarBarID holds no ID.
            ExecuteNonQueryAndClose(cmd)

            ' If the procedure leaves the output as DBNull, CType throws and the catch turns the
            ' result into 0.
            intNewCalendarBarID = CType(prmCalendarBarID.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewCalendarBarID = 0
        End Try

        Return intNewCalendarBarID

    End Function

    ' Updates a single record of a CalendarBar object
    Public Function UpdateCalendarBar( _
        ByVal IDCalendarBar As Integer, _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As Date, _
        ByVal iName As String, _
        ByVal Title As String, _
        ByVal PortalID As Integer, _
        ByVal CalendarTypeID As Integer, _
        ByVal ShowTitle As Integer, _
        ByVal startDate As Date, _
        ByVal endDate As Date, _
        ByVal dayOfWeek As Integer, _
        ByVal cGridLines As Integer, _
        ByVal cVisibleDay As Integer, _
        ByVal cNextPrev As Integer, _
        ByVal cTitle As Integer, _
        ByVal cPreset As Integer, _
        ByVal DisplayTitle As Boolean, _
        ByVal DisplayFooter As Boolean, _
        ByVal DisplayNextPrev As Boolean, _
        ByVal DisplayMonth As Boolean, _
        ByVal DisplayYear As Boolean, _
        ByVal WeekendDayStyle As String, _
        ByVal DayStyle As String, _
        ByVal OtherMonthDayStyle As String, _
        ByVal TitleStyle As String, _
        ByVal FooterStyle As String, _
        ByVal TodayDayStyle As String, _
        ByVal SelectedDayStyle As String, _
        ByVal NextPrevStyle As String, _
        ByVal DayHeaderStyle As String, _
        ByVal DropDownStyle As String, _
        ByVal AppendVars As String, _
        ByVal LinkURL As String, _
        ByVal LinkInternal As Boolean, _
        ByVal LinktabID As Integer, _
        ByVal LinkElementsID As Integer, _
        ByVal LinkPortalID As Integer, _
        ByVal Release As Integer) As Boolean

        ' True unless an exception occurs. The rows-affected count is not checked, so updating an
        ' ID that no longer exists still returns True.
        Dim blnRtn As Boolean = True

        'modification history
        '3/25/2005  Modified to add DayHeaderStyle

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_UpdateCalendarBar", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' Unlike in the insert, the ID here is an input value that tells the procedure which
            ' row to change.
            Dim prmCalendarBarID As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            prmCalendarBarID.Value = IDCalendarBar
            cmd.Parameters.Add(prmCalendarBarID)

            ' CreatedByUsersID and CreatedDate are sent on every update with the object's current
            ' values; what the procedure does with them is decided on the database side.
            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)

            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)

            Dim prmiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            prmiName.Value = iName
            cmd.Parameters.Add(prmiName)

            Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            prmTitle.Value = Title
            cmd.Parameters.Add(prmTitle)

            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            cmd.Parameters.Add(prmPortalID)

            Dim prmCalendarTypeID As New SqlParameter("@CalendarTypeID", SqlDbType.Int, 4)
            prmCalendarTypeID.Value = CalendarTypeID
            cmd.Parameters.Add(prmCalendarTypeID)

            Dim prmShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Int, 4)
            prmShowTitle.Value = ShowTitle
            cmd.Parameters.Add(prmShowTitle)

            Dim prmstartDate As New SqlParameter("@startDate", SqlDbType.DateTime, 8)
            prmstartDate.Value = startDate
            cmd.Parameters.Add(prmstartDate)

            Dim prmendDate As New SqlParameter("@endDate", SqlDbType.DateTime, 8)
            prmendDate.Value = endDate
            cmd.Parameters.Add(prmendDate)

            Dim prmdayOfWeek As New SqlParameter("@dayOfWeek", SqlDbType.Int, 4)
            prmdayOfWeek.Value = dayOfWeek
            cmd.Parameters.Add(prmdayOfWeek)

            Dim prmcGridLines As New SqlParameter("@cGridLines", SqlDbType.Int, 4)
            prmcGridLines.Value = cGridLines
            cmd.Parameters.Add(prmcGridLines)

            Dim prmcVisibleDay As New SqlParameter("@cVisibleDay", SqlDbType.Int, 4)
            prmcVisibleDay.Value = cVisibleDay
            cmd.Parameters.Add(prmcVisibleDay)

            Dim prmcNextPrev As New SqlParameter("@cNextPrev", SqlDbType.Int, 4)
            prmcNextPrev.Value = cNextPrev
            cmd.Parameters.Add(prmcNextPrev)

            Dim prmcTitle As New SqlParameter("@cTitle", SqlDbType.Int, 4)
            prmcTitle.Value = cTitle
            cmd.Parameters.Add(prmcTitle)

            Dim prmcPreset As New SqlParameter("@cPreset", SqlDbType.Int, 4)
            prmcPreset.Value = cPreset
            cmd.Parameters.Add(prmcPreset)

            ' The bit flags go through the same Math.Abs(CInt()) mapping as in AddCalendarBar, so
            ' True is sent as 1 and False as 0.
            Dim prmDisplayTitle As New SqlParameter("@DisplayTitle", SqlDbType.Bit, 1)
            prmDisplayTitle.Value = Math.Abs(CInt(DisplayTitle))
            cmd.Parameters.Add(prmDisplayTitle)

            Dim prmDisplayFooter As New SqlParameter("@DisplayFooter", SqlDbType.Bit, 1)
            prmDisplayFooter.Value = Math.Abs(CInt(DisplayFooter))
            cmd.Parameters.Add(prmDisplayFooter)

            Dim prmDisplayNextPrev As New SqlParameter("@DisplayNextPrev", SqlDbType.Bit, 1)
            prmDisplayNextPrev.Value = Math.Abs(CInt(DisplayNextPrev))
            cmd.Parameters.Add(prmDisplayNextPrev)

            Dim prmDisplayMonth As New SqlParameter("@DisplayMonth", SqlDbType.Bit, 1)
            prmDisplayMonth.Value = Math.Abs(CInt(DisplayMonth))
            cmd.Parameters.Add(prmDisplayMonth)

            Dim prmDisplayYear As New SqlParameter("@DisplayYear", SqlDbType.Bit, 1)
            prmDisplayYear.Value = Math.Abs(CInt(DisplayYear))
            cmd.Parameters.Add(prmDisplayYear)

            Dim prmWeekendDayStyle As New SqlParameter("@WeekendDayStyle", SqlDbType.NVarChar, 50)
            prmWeekendDayStyle.Value = WeekendDayStyle
            cmd.Parameters.Add(prmWeekendDayStyle)

            Dim prmDayStyle As New SqlParameter("@DayStyle", SqlDbType.NVarChar, 50)
            prmDayStyle.Value = DayStyle
            cmd.Parameters.Add(prmDayStyle)

            Dim prmOtherMonthDayStyle As New SqlParameter("@OtherMonthDayStyle", SqlDbType.NVarChar, 50)
            prmOtherMonthDayStyle.Value = OtherMonthDayStyle
            cmd.Parameters.Add(prmOtherMonthDayStyle)

            Dim prmTitleStyle As New SqlParameter("@TitleStyle", SqlDbType.NVarChar, 50)
            prmTitleStyle.Value = TitleStyle
            cmd.Parameters.Add(prmTitleStyle)

            Dim prmFooterStyle As New SqlParameter("@FooterStyle", SqlDbType.NVarChar, 50)
            prmFooterStyle.Value = FooterStyle
            cmd.Parameters.Add(prmFooterStyle)

            Dim prmTodayDayStyle As New SqlParameter("@TodayDayStyle", SqlDbType.NVarChar, 50)
            prmTodayDayStyle.Value = TodayDayStyle
            cmd.Parameters.Add(prmTodayDayStyle)

            Dim prmSelectedDayStyle As New SqlParameter("@SelectedDayStyle", SqlDbType.NVarChar, 50)
            prmSelectedDayStyle.Value = SelectedDayStyle
            cmd.Parameters.Add(prmSelectedDayStyle)

            Dim prmNextPrevStyle As New SqlParameter("@NextPrevStyle", SqlDbType.NVarChar, 50)
            prmNextPrevStyle.Value = NextPrevStyle
            cmd.Parameters.Add(prmNextPrevStyle)

            ' DayHeaderStyle is bound by name like the other styles, so renaming or removing it
            ' here has to match the procedure's parameter list.
            Dim prmDayHeaderStyle As New SqlParameter("@DayHeaderStyle", SqlDbType.NVarChar, 50)
            prmDayHeaderStyle.Value = DayHeaderStyle
            cmd.Parameters.Add(prmDayHeaderStyle)

            Dim prmDropDownStyle As New SqlParameter("@DropDownStyle", SqlDbType.NVarChar, 50)
            prmDropDownStyle.Value = DropDownStyle
            cmd.Parameters.Add(prmDropDownStyle)

            Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            prmAppendVars.Value = AppendVars
            cmd.Parameters.Add(prmAppendVars)

            Dim prmLinkURL As New SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
            prmLinkURL.Value = LinkURL
            cmd.Parameters.Add(prmLinkURL)

            Dim prmLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
            prmLinkInternal.Value = Math.Abs(CInt(LinkInternal))
            cmd.Parameters.Add(prmLinkInternal)

            Dim prmLinktabID As New SqlParameter("@LinktabID", SqlDbType.Int, 4)
            prmLinktabID.Value = LinktabID
            cmd.Parameters.Add(prmLinktabID)

            Dim prmLinkElementsID As New SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
            prmLinkElementsID.Value = LinkElementsID
            cmd.Parameters.Add(prmLinkElementsID)

            Dim prmLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
            prmLinkPortalID.Value = LinkPortalID
            cmd.Parameters.Add(prmLinkPortalID)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)

            Dim prmLastupdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Each update restamps LastUpdated with today's date at midnight, whatever the object
            ' held.
            prmLastupdated.Value = System.DateTime.Today
            cmd.Parameters.Add(prmLastupdated)

            cn.Open()

            ' The helper's result is not used; success depends only on whether an exception is
            ' raised.
            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnRtn = False
        End Try

        Return blnRtn

    End Function

    ''' <summary>
    ''' Runs lgk_FlipCalendarBarRelease for one ID and returns the Release value the procedure
    ''' reports through its output parameter. How that value changes is decided by the procedure.
    ''' </summary>
    Public Function FlipCalendarBarRelease(ByVal IDCalendarBar As Integer) As Integer

        Dim intRelease As Integer

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_FlipCalendarBarRelease", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDCalendarBar As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            prmIDCalendarBar.Value = IDCalendarBar
            cmd.Parameters.Add(prmIDCalendarBar)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Output only: no value is sent, and the procedure writes the resulting Release back.
            prmRelease.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmRelease)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

            ' Read after execution. A DBNull output makes CType throw, which lands in the catch.
            intRelease = CType(prmRelease.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' 0 is returned on failure, so from the return value alone a failure cannot be told
            ' apart from a real Release of 0.
            intRelease = 0
        End Try

        Return intRelease
    End Function

    ''' <summary>
    ''' Asks lgk_CopyCalendarBar to duplicate a stored bar and returns the key of the new row, or 0
    ''' on failure. What gets copied is up to the procedure.
    ''' </summary>
    Public Function CopyCalendarBar(ByVal IDCalendarBar As Integer) As Integer

        ' CopyCalendarBar
        'modification history
        '4/21/2005  Created

        Dim intNewIDCalendarBar As Integer

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_CopyCalendarBar", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDCalendarBar As New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            prmIDCalendarBar.Value = IDCalendarBar
            cmd.Parameters.Add(prmIDCalendarBar)

            ' The name @New_IDCalendarBar must match the procedure's output parameter exactly,
            ' because binding is by name.
            Dim prmNewIDCalendarBar As New SqlParameter("@New_IDCalendarBar", SqlDbType.Int, 4)
            prmNewIDCalendarBar.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmNewIDCalendarBar)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

            ' The new key is available only after the command has run. A 0 from the catch means no
            ' usable copy was made.
            intNewIDCalendarBar = CType(prmNewIDCalendarBar.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewIDCalendarBar = 0
        End Try

        Return intNewIDCalendarBar
    End Function

    ' Return a SqlDataReader containing CalendarBars
    Public Function GetCalendarBarSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader

        ' GetCalendarBarSR
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand
        Dim objparamPortalID As SqlParameter

        Try

            objConnection = New SqlConnection(mConnection)
            objCommand = New SqlCommand("lgk_GetCalendarBar", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            ' PortalID is forwarded as given; the default -1 is passed through to the procedure,
            ' which alone gives it meaning.
            objparamPortalID = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            objparamPortalID.Value = PortalID
            objCommand.Parameters.Add(objparamPortalID)

            objConnection.Open()

            ' The reader is returned still open with CloseConnection set, so the connection stays
            ' open until the caller closes the reader.
            Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            ' No reader exists on this path, so the connection is closed here directly if it was
            ' created; Close on a connection that never opened does nothing.
            If Not objConnection Is Nothing Then
                objConnection.Close()
            End If
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Callers must check for Nothing before calling Read.
            Return Nothing
        End Try
    End Function

    ' Return a DataSet containing CalendarBars.
    Public Function GetCalendarBarDS(Optional ByVal PortalID As Integer = -1) As DataSet

        ' GetCalendarBarDS
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection
        Dim objDataAdapter As SqlDataAdapter
        Dim objparamPortalID As SqlParameter
        Dim objDataset As DataSet

        Try
            objConnection = New SqlConnection(mConnection)
            ' Uses the same procedure as GetCalendarBarSR, but copies the rows into memory so the
            ' connection is finished with before the method returns.
            objDataAdapter = New SqlDataAdapter("lgk_GetCalendarBar", objConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            objparamPortalID = New SqlParameter("@PortalID", SqlDbType.Int, 4)
            objparamPortalID.Value = PortalID
            objDataAdapter.SelectCommand.Parameters.Add(objparamPortalID)

            objDataset = New DataSet()
            ' Fill opens and closes the connection itself when it finds it closed. The result set
            ' becomes Tables(0), which GetCalendarBarOBJ depends on.
            objDataAdapter.Fill(objDataset)

            objConnection.Close()

            Return objDataset

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            'Set up the return data if an error occurred
            objDataset = New DataSet
            ' A DataSet with an empty table named blank keeps Tables(0) valid for
            ' GetCalendarBarOBJ, which then sees zero rows and returns Nothing.
            objDataset.Tables.Add(New DataTable("blank"))
            Return objDataset
        End Try
    End Function

    ' Return a SqlDataReader containing a single CalendarBar.
    Public Function GetSingleCalendarBar(ByVal IDCalendarBar As Integer) As SqlDataReader

        ' GetSingleCalendarBar
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand
        Dim objparamIDCalendarBar As SqlParameter

        Try

            objConnection = New SqlConnection(mConnection)
            objCommand = New SqlCommand("lgk_GetSingleCalendarBar", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            objparamIDCalendarBar = New SqlParameter("@IDCalendarBar", SqlDbType.Int, 4)
            objparamIDCalendarBar.Value = IDCalendarBar
            objCommand.Parameters.Add(objparamIDCalendarBar)

            objConnection.Open()

            ' Returns an open reader over the single-row result; closing it also closes the
            ' connection.
            Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            ' The connection is closed here directly because no reader was handed out on the error
            ' path.
            If Not objConnection Is Nothing Then
                objConnection.Close()
            End If
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

#End Region

#Region "   Calendar Series Methods    "
    ' Delete a single CalendarSeries
    Public Function DeleteCalendarSeries(ByVal IDCalendarSeries As Integer) As Boolean
        ' Same pattern as DeleteCalendarBar: True means lgk_DeleteCalendarSeries ran without
        ' error, not that a row was found.
        Dim blnRtn As Boolean = True

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_DeleteCalendarSeries", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDCalendarSeries As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            prmIDCalendarSeries.Value = IDCalendarSeries
            cmd.Parameters.Add(prmIDCalendarSeries)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any failure in opening the connection or running the procedure reports False after
            ' the error handling above.
            blnRtn = False
        End Try

        Return blnRtn
    End Function

    ' Save and update the array of CalendarSeries objects
    Public Function SaveAllCalendarSeries(ByRef objCalendarSeries() As CalendarSeries) As Integer

        ' SaveAllCalendarSeries
        'modification history
        '4/14/2005  Created
        '4/18/2005  Added return guard

        ' Check that there is anything to save!
        If objCalendarSeries Is Nothing Then Return -1

        Dim objSingleCalendarSeries As CalendarSeries
        ' Counts dirty series whose save returned a positive ID. Example: four series, two of them
        ' dirty and both saved, return 2; a Nothing array already returned -1 above.
        Dim lCount As Integer = 0

        Try
            ' Each save runs on its own connection with no enclosing transaction, so a failure
            ' part way through leaves the earlier series stored.
            For Each objSingleCalendarSeries In objCalendarSeries
                ' Clean series are skipped. A Nothing element throws on IsDirty and ends the loop
                ' through the catch.
                If objSingleCalendarSeries.IsDirty Then
                    ' A positive result is the inserted or existing ID. 0 means SaveCalendarSeries
                    ' caught an error or the update reported False.
                    If SaveCalendarSeries(objSingleCalendarSeries) > 0 Then
                        ' Keep track of how many actually get saved
                        lCount += 1
                    End If
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        ' After an error the partial count is returned instead of a failure code.
        Return lCount
    End Function

    ' Returns a single CalendarSeries object given the passed CalendarSeriesID. 
    Public Function GetSingleCalendarSeriesOBJ(ByVal IDCalendarSeries As Integer) As CalendarSeries
        ' Stays Nothing unless the procedure returns a row and every column converts.
        Dim objNewCalendarSeries As CalendarSeries = Nothing

        Try
            Dim objConnection As New SqlConnection(mConnection)
            Dim objCommand As New SqlCommand("lgk_GetSingleCalendarSeries", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            Dim objparamIDCalendarSeries3 As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            objparamIDCalendarSeries3.Value = IDCalendarSeries
            objCommand.Parameters.Add(objparamIDCalendarSeries3)

            objConnection.Open()

            Dim reader As SqlDataReader
            ' CloseConnection makes the reader own the connection opened above, so the Finally
            ' block closes both.
            reader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)

            Try

            If Not reader Is Nothing Then
                ' Only the first row is used.
                If reader.Read() Then
                    objNewCalendarSeries = New CalendarSeries
                    objNewCalendarSeries.IDCalendarSeries = CType(reader("IDCalendarSeries"), Integer)
                    objNewCalendarSeries.CreatedByUsersID = CType(reader("CreatedByUsersID"), Integer)
                    objNewCalendarSeries.CreatedDate = CType(reader("CreatedDate"), Date)
                    ' CalendarBarID links the series to its bar; the list methods select series by
                    ' this value.
                    objNewCalendarSeries.CalendarBarID = CType(reader("CalendarBarID"), Integer)
                    objNewCalendarSeries.iName = CType(reader("iName"), String)
                    ' The series column is named CalendarType, not CalendarTypeID as on
                    ' CalendarBar, and names must match the result exactly. A DBNull in any column
                    ' makes CType throw, and the method returns Nothing.
                    objNewCalendarSeries.CalendarType = CType(reader("CalendarType"), Integer)
                    objNewCalendarSeries.UserFilter = CType(reader("UserFilter"), Integer)
                    objNewCalendarSeries.numElements = CType(reader("numElements"), Integer)
                    objNewCalendarSeries.Filter = CType(reader("Filter"), Integer)
                    objNewCalendarSeries.ListType = CType(reader("ListType"), Integer)
                    objNewCalendarSeries.cssHighlight = CType(reader("cssHighlight"), String)
                    objNewCalendarSeries.AppendVars = CType(reader("AppendVars"), String)
                    objNewCalendarSeries.LinkURL = CType(reader("LinkURL"), String)
                    objNewCalendarSeries.LinkType = CType(reader("LinkType"), Integer)
                    objNewCalendarSeries.LinkItemID = CType(reader("LinkItemID"), Integer)
                    objNewCalendarSeries.LinkInternal = CType(reader("LinkInternal"), Boolean)
                    objNewCalendarSeries.LinktabID = CType(reader("LinktabID"), Integer)
                    objNewCalendarSeries.LinkElementsID = CType(reader("LinkElementsID"), Integer)
                    objNewCalendarSeries.LinkPortalID = CType(reader("LinkPortalID"), Integer)
                    objNewCalendarSeries.ShowIcon = CType(reader("ShowIcon"), Integer)
                    objNewCalendarSeries.DefaultIcon = CType(reader("DefaultIcon"), String)
                    objNewCalendarSeries.Release = CType(reader("Release"), Integer)
                    objNewCalendarSeries.LastUpdated = CType(reader("LastUpdated"), Date)
                    ' CalendarStyle, DateField and CalColor follow LastUpdated here, the same
                    ' order as in the constructor call used by GetCalendarSeriesOBJ.
                    objNewCalendarSeries.CalendarStyle = CType(reader("CalendarStyle"), Integer)
                    objNewCalendarSeries.DateField = CType(reader("DateField"), String)
                    objNewCalendarSeries.CalColor = CType(reader("CalColor"), String)

                End If
            End If

            Finally
            ' Closing the reader here also closes the connection.
            If Not reader Is Nothing Then
                reader.Close()
            End If
            End Try

        Catch ex As Exception
            ' Discards any partly filled object so a failed read never returns half-set fields.
            objNewCalendarSeries = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return objNewCalendarSeries
    End Function

    ' Returns a DataSet with a single CalendarSeries given the passed CalendarSeriesID. 
    Public Function GetSingleCalendarSeriesDS(ByVal IDCalendarSeries As Integer) As DataSet
        Dim objDataSet As DataSet

        Try
            Dim objConnection As New SqlConnection(mConnection)
            ' Runs the same procedure as GetSingleCalendarSeriesOBJ but returns the raw rows.
            Dim objDataAdapter As New SqlDataAdapter("lgk_GetSingleCalendarSeries", objConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim objparamIDCalendarSeries As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            objparamIDCalendarSeries.Value = IDCalendarSeries
            objDataAdapter.SelectCommand.Parameters.Add(objparamIDCalendarSeries)

            objDataSet = New DataSet
            ' Fill manages the connection itself. An unknown ID yields Tables(0) with no rows.
            objDataAdapter.Fill(objDataSet)

            objConnection.Close()

            Return objDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            'Set up the return data if an error occurred
            objDataSet = New DataSet
            ' The error result keeps Tables(0) present as an empty table named blank.
            objDataSet.Tables.Add(New DataTable("blank"))
            Return objDataSet
        End Try
    End Function

    ' Save and update a single record of a CalendarSeries object
    Public Function SaveCalendarSeries(ByRef objCalendarSeries As CalendarSeries) As Integer

        ' SaveCalendarSeries
        'modification history
        '4/14/2005  Created

        Dim intNewCalendarSeriesID As Integer = 0
        ' Check that there is anything to save!
        If objCalendarSeries Is Nothing Then Return intNewCalendarSeriesID

        Try
            ' An ID of zero or less means insert; any positive ID means update. Example: a new
            ' series with ID 0 goes to AddCalendarSeries, while one loaded with ID 8 goes to
            ' UpdateCalendarSeries.
            If objCalendarSeries.IDCalendarSeries <= 0 Then
                ' Arguments are positional and must follow AddCalendarSeries's order, in which
                ' CalendarBarID comes third and CalendarStyle, DateField and CalColor come last.
                ' LastUpdated is not passed because the add method sets it.
                intNewCalendarSeriesID = AddCalendarSeries(objCalendarSeries.CreatedByUsersID, objCalendarSeries.CreatedDate, objCalendarSeries.CalendarBarID, objCalendarSeries.iName, objCalendarSeries.CalendarType, objCalendarSeries.UserFilter, objCalendarSeries.numElements, objCalendarSeries.Filter, objCalendarSeries.ListType, objCalendarSeries.cssHighlight, objCalendarSeries.AppendVars, objCalendarSeries.LinkURL, objCalendarSeries.LinkType, objCalendarSeries.LinkItemID, objCalendarSeries.LinkInternal, objCalendarSeries.LinktabID, objCalendarSeries.LinkElementsID, objCalendarSeries.LinkPortalID, objCalendarSeries.ShowIcon, objCalendarSeries.DefaultIcon, objCalendarSeries.Release, objCalendarSeries.CalendarStyle, objCalendarSeries.DateField, objCalendarSeries.CalColor)
                ' Writes the new key back so the next save of the same object updates it. A failed
                ' insert writes 0 back, so the next save tries the insert again.
                objCalendarSeries.IDCalendarSeries = intNewCalendarSeriesID
            Else
                ' Same argument order as the insert, with IDCalendarSeries placed first.
                If UpdateCalendarSeries(objCalendarSeries.IDCalendarSeries, objCalendarSeries.CreatedByUsersID, objCalendarSeries.CreatedDate, objCalendarSeries.CalendarBarID, objCalendarSeries.iName, objCalendarSeries.CalendarType, objCalendarSeries.UserFilter, objCalendarSeries.numElements, objCalendarSeries.Filter, objCalendarSeries.ListType, objCalendarSeries.cssHighlight, objCalendarSeries.AppendVars, objCalendarSeries.LinkURL, objCalendarSeries.LinkType, objCalendarSeries.LinkItemID, objCalendarSeries.LinkInternal, objCalendarSeries.LinktabID, objCalendarSeries.LinkElementsID, objCalendarSeries.LinkPortalID, objCalendarSeries.ShowIcon, objCalendarSeries.DefaultIcon, objCalendarSeries.Release, objCalendarSeries.CalendarStyle, objCalendarSeries.DateField, objCalendarSeries.CalColor) Then
                    ' Returns the existing ID on success, and 0 if UpdateCalendarSeries returned
                    ' False.
                    intNewCalendarSeriesID = objCalendarSeries.IDCalendarSeries
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewCalendarSeriesID = 0
        End Try

        Return intNewCalendarSeriesID
    End Function

    ' Return an array of CalendarSeries objects.
    Public Function GetCalendarSeriesOBJ(ByVal CalendarBarID As Integer, Optional ByVal ShowAll As Boolean = False) As CalendarSeries()

        Dim objDataSet As DataSet
        Dim objDataView As DataView
        Dim objDataRowView As DataRowView
        Dim objCalendarSeriesColl() As CalendarSeries

        ' Rows come from GetCalendarSeriesDS with the same CalendarBarID and ShowAll, so all
        ' filtering happens in the procedure. ShowAll defaults to False and is sent as bit 0.
        Try

            ' Get a DataSet of records
            objDataSet = GetCalendarSeriesDS(CalendarBarID, ShowAll)
            ' Transform the DataSet to a DataView... easier to work with, 
            ' and then populate the array of objects
            objDataView = New DataView(objDataSet.Tables(0))

            ' Zero rows, including the empty blank table left by an error in GetCalendarSeriesDS,
            ' returns Nothing rather than an empty array.
            If objDataView.Count > 0 Then
                ' An upper bound of Count - 1 gives one element per row. Example: 4 rows give
                ' indices 0 to 3.
                ReDim objCalendarSeriesColl(objDataView.Count - 1)

                Dim ctr As Integer = 0
                For Each objDataRowView In objDataView
                    ' The constructor is called by position, so the argument order must match the
                    ' CalendarSeries constructor. A DBNull or missing column throws, and the catch
                    ' returns Nothing instead of a partial array.
                    objCalendarSeriesColl(ctr) = New CalendarSeries( _
                        CType(objDataRowView("IDCalendarSeries"), Integer), _
                        CType(objDataRowView("CreatedByUsersID"), Integer), _
                        CType(objDataRowView("CreatedDate"), Date), _
                        CType(objDataRowView("CalendarBarID"), Integer), _
                        CType(objDataRowView("iName"), String), _
                        CType(objDataRowView("CalendarType"), Integer), _
                        CType(objDataRowView("UserFilter"), Integer), _
                        CType(objDataRowView("numElements"), Integer), _
                        CType(objDataRowView("Filter"), Integer), _
                        CType(objDataRowView("ListType"), Integer), _
                        CType(objDataRowView("cssHighlight"), String), _
                        CType(objDataRowView("AppendVars"), String), _
                        CType(objDataRowView("LinkURL"), String), _
                        CType(objDataRowView("LinkType"), Integer), _
                        CType(objDataRowView("LinkItemID"), Integer), _
                        CType(objDataRowView("LinkInternal"), Boolean), _
                        CType(objDataRowView("LinktabID"), Integer), _
                        CType(objDataRowView("LinkElementsID"), Integer), _
                        CType(objDataRowView("LinkPortalID"), Integer), _
                        CType(objDataRowView("ShowIcon"), Integer), _
                        CType(objDataRowView("DefaultIcon"), String), _
                        CType(objDataRowView("Release"), Integer), _
                        CType(objDataRowView("LastUpdated"), Date), _
                        CType(objDataRowView("CalendarStyle"), Integer), _
                        CType(objDataRowView("DateField"), String), _
                        CType(objDataRowView("CalColor"), String))
                    ctr += 1
                Next

                Return objCalendarSeriesColl
            Else
                Return Nothing
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try

    End Function

    ' Returns the new PK of a CalendarSeries after adding it.
    Public Function AddCalendarSeries( _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As Date, _
        ByVal CalendarBarID As Integer, _
        ByVal iName As String, _
        ByVal CalendarType As Integer, _
        ByVal UserFilter As Integer, _
        ByVal numElements As Integer, _
        ByVal Filter As Integer, _
        ByVal ListType As Integer, _
        ByVal cssHighlight As String, _
        ByVal AppendVars As String, _
        ByVal LinkURL As String, _
        ByVal LinkType As Integer, _
        ByVal LinkItemID As Integer, _
        ByVal LinkInternal As Boolean, _
        ByVal LinktabID As Integer, _
        ByVal LinkElementsID As Integer, _
        ByVal LinkPortalID As Integer, _
        ByVal ShowIcon As Integer, _
        ByVal DefaultIcon As String, _
        ByVal Release As Integer, _
        ByVal CalendarStyle As Integer, _
        ByVal DateField As String, _
        ByVal CalColor As String) As Integer

        ' Receives the key from the output parameter, or 0 on failure.
        Dim intNewCalendarSeriesID As Integer

        Try

            Dim cn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_AddCalendarSeries", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' An output parameter that lgk_AddCalendarSeries fills with the new key; no input
            ' value is sent.
            Dim prmID As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            prmID.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmID)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)

            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)

            ' Ties the new series to its calendar bar.
            Dim prmCalendarBarID As New SqlParameter("@CalendarBarID", SqlDbType.Int, 4)
            prmCalendarBarID.Value = CalendarBarID
            cmd.Parameters.Add(prmCalendarBarID)

            Dim prmiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            prmiName.Value = iName
            cmd.Parameters.Add(prmiName)

            Dim prmCalendarType As New SqlParameter("@CalendarType", SqlDbType.Int, 4)
            prmCalendarType.Value = CalendarType
            cmd.Parameters.Add(prmCalendarType)

            Dim prmUserFilter As New SqlParameter("@UserFilter", SqlDbType.Int, 4)
            prmUserFilter.Value = UserFilter
            cmd.Parameters.Add(prmUserFilter)

            Dim prmnumElements As New SqlParameter("@numElements", SqlDbType.Int, 4)
            prmnumElements.Value = numElements
            cmd.Parameters.Add(prmnumElements)

            Dim prmFilter As New SqlParameter("@Filter", SqlDbType.Int, 4)
            prmFilter.Value = Filter
            cmd.Parameters.Add(prmFilter)

            Dim prmListType As New SqlParameter("@ListType", SqlDbType.Int, 4)
            prmListType.Value = ListType
            cmd.Parameters.Add(prmListType)

            ' The parameter sizes limit cssHighlight to 50 characters, AppendVars to 150 and
            ' LinkURL to 400.
            Dim prmcssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
            prmcssHighlight.Value = cssHighlight
            cmd.Parameters.Add(prmcssHighlight)

            Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            prmAppendVars.Value = AppendVars
            cmd.Parameters.Add(prmAppendVars)

            Dim prmLinkURL As New SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
            prmLinkURL.Value = LinkURL
            cmd.Parameters.Add(prmLinkURL)

            Dim prmLinkType As New SqlParameter("@LinkType", SqlDbType.Int, 4)
            prmLinkType.Value = LinkType
            cmd.Parameters.Add(prmLinkType)

            Dim prmLinkItemID As New SqlParameter("@LinkItemID", SqlDbType.Int, 4)
            prmLinkItemID.Value = LinkItemID
            cmd.Parameters.Add(prmLinkItemID)

            Dim prmLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
            ' True becomes 1 and False 0: CInt(True) is -1 in VB, and Math.Abs removes the sign.
            prmLinkInternal.Value = Math.Abs(CInt(LinkInternal))
            cmd.Parameters.Add(prmLinkInternal)

            Dim prmLinktabID As New SqlParameter("@LinktabID", SqlDbType.Int, 4)
            prmLinktabID.Value = LinktabID
            cmd.Parameters.Add(prmLinktabID)

            Dim prmLinkElementsID As New SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
            prmLinkElementsID.Value = LinkElementsID
            cmd.Parameters.Add(prmLinkElementsID)

            Dim prmLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
            prmLinkPortalID.Value = LinkPortalID
            cmd.Parameters.Add(prmLinkPortalID)

            ' ShowIcon is sent as an Int, not a bit, so values other than 0 and 1 pass through
            ' unchanged.
            Dim prmShowIcon As New SqlParameter("@ShowIcon", SqlDbType.Int, 4)
            prmShowIcon.Value = ShowIcon
            cmd.Parameters.Add(prmShowIcon)

            ' DefaultIcon allows up to 400 characters, the same as LinkURL.
            Dim prmDefaultIcon As New SqlParameter("@DefaultIcon", SqlDbType.NVarChar, 400)
            prmDefaultIcon.Value = DefaultIcon
            cmd.Parameters.Add(prmDefaultIcon)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)

            Dim prmLastupdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Stamped with the current date at midnight. There is no LastUpdated argument, so
            ' callers cannot set it.
            prmLastupdated.Value = System.DateTime.Today
            cmd.Parameters.Add(prmLastupdated)

            Dim prmCalendarStyle As New SqlParameter("@CalendarStyle", SqlDbType.Int, 4)
            prmCalendarStyle.Value = CalendarStyle
            cmd.Parameters.Add(prmCalendarStyle)

            Dim prmDateField As New SqlParameter("@DateField", SqlDbType.NVarChar, 50)
            prmDateField.Value = DateField
            cmd.Parameters.Add(prmDateField)

            ' The parameter size limits CalColor to 20 characters.
            Dim prmCalColor As New SqlParameter("@CalColor", SqlDbType.NVarChar, 20)
            prmCalColor.Value = CalColor
            cmd.Parameters.Add(prmCalColor)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

            ' Read only after the command has run. A DBNull output makes CType throw, and the
            ' catch sets 0.
            intNewCalendarSeriesID = CType(prmID.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewCalendarSeriesID = 0
        End Try

        Return intNewCalendarSeriesID

    End Function

    ' Updates a single record of a CalendarSeries object
    Public Function UpdateCalendarSeries( _
        ByVal IDCalendarSeries As Integer, _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As Date, _
        ByVal CalendarBarID As Integer, _
        ByVal iName As String, _
        ByVal CalendarType As Integer, _
        ByVal UserFilter As Integer, _
        ByVal numElements As Integer, _
        ByVal Filter As Integer, _
        ByVal ListType As Integer, _
        ByVal cssHighlight As String, _
        ByVal AppendVars As String, _
        ByVal LinkURL As String, _
        ByVal LinkType As Integer, _
        ByVal LinkItemID As Integer, _
        ByVal LinkInternal As Boolean, _
        ByVal LinktabID As Integer, _
        ByVal LinkElementsID As Integer, _
        ByVal LinkPortalID As Integer, _
        ByVal ShowIcon As Integer, _
        ByVal DefaultIcon As String, _
        ByVal Release As Integer, _
        ByVal CalendarStyle As Integer, _
        ByVal DateField As String, _
        ByVal CalColor As String) As Boolean

        ' True unless an exception is raised; how many rows the procedure changed is not checked.
        Dim blnRtn As Boolean = True

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_UpdateCalendarSeries", cn)
            cmd.CommandType = CommandType.StoredProcedure

            ' This input ID tells lgk_UpdateCalendarSeries which series row to change.
            Dim prmID As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            prmID.Value = IDCalendarSeries
            cmd.Parameters.Add(prmID)

            Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            prmCreatedByUsersID.Value = CreatedByUsersID
            cmd.Parameters.Add(prmCreatedByUsersID)

            Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            prmCreatedDate.Value = CreatedDate
            cmd.Parameters.Add(prmCreatedDate)

            ' CalendarBarID is sent with the object's current value on every update, like the
            ' creation fields above.
            Dim prmCalendarBarID As New SqlParameter("@CalendarBarID", SqlDbType.Int, 4)
            prmCalendarBarID.Value = CalendarBarID
            cmd.Parameters.Add(prmCalendarBarID)

            Dim prmiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            prmiName.Value = iName
            cmd.Parameters.Add(prmiName)

            Dim prmCalendarType As New SqlParameter("@CalendarType", SqlDbType.Int, 4)
            prmCalendarType.Value = CalendarType
            cmd.Parameters.Add(prmCalendarType)

            Dim prmUserFilter As New SqlParameter("@UserFilter", SqlDbType.Int, 4)
            prmUserFilter.Value = UserFilter
            cmd.Parameters.Add(prmUserFilter)

            Dim prmnumElements As New SqlParameter("@numElements", SqlDbType.Int, 4)
            prmnumElements.Value = numElements
            cmd.Parameters.Add(prmnumElements)

            Dim prmFilter As New SqlParameter("@Filter", SqlDbType.Int, 4)
            prmFilter.Value = Filter
            cmd.Parameters.Add(prmFilter)

            Dim prmListType As New SqlParameter("@ListType", SqlDbType.Int, 4)
            prmListType.Value = ListType
            cmd.Parameters.Add(prmListType)

            Dim prmcssHighlight As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
            prmcssHighlight.Value = cssHighlight
            cmd.Parameters.Add(prmcssHighlight)

            Dim prmAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            prmAppendVars.Value = AppendVars
            cmd.Parameters.Add(prmAppendVars)

            Dim prmLinkURL As New SqlParameter("@LinkURL", SqlDbType.NVarChar, 400)
            prmLinkURL.Value = LinkURL
            cmd.Parameters.Add(prmLinkURL)

            Dim prmLinkType As New SqlParameter("@LinkType", SqlDbType.Int, 4)
            prmLinkType.Value = LinkType
            cmd.Parameters.Add(prmLinkType)

            Dim prmLinkItemID As New SqlParameter("@LinkItemID", SqlDbType.Int, 4)
            prmLinkItemID.Value = LinkItemID
            cmd.Parameters.Add(prmLinkItemID)

            Dim prmLinkInternal As New SqlParameter("@LinkInternal", SqlDbType.Bit, 1)
            prmLinkInternal.Value = Math.Abs(CInt(LinkInternal))
            cmd.Parameters.Add(prmLinkInternal)

            Dim prmLinktabID As New SqlParameter("@LinktabID", SqlDbType.Int, 4)
            prmLinktabID.Value = LinktabID
            cmd.Parameters.Add(prmLinktabID)

            Dim prmLinkElementsID As New SqlParameter("@LinkElementsID", SqlDbType.Int, 4)
            prmLinkElementsID.Value = LinkElementsID
            cmd.Parameters.Add(prmLinkElementsID)

            Dim prmLinkPortalID As New SqlParameter("@LinkPortalID", SqlDbType.Int, 4)
            prmLinkPortalID.Value = LinkPortalID
            cmd.Parameters.Add(prmLinkPortalID)

            Dim prmShowIcon As New SqlParameter("@ShowIcon", SqlDbType.Int, 4)
            prmShowIcon.Value = ShowIcon
            cmd.Parameters.Add(prmShowIcon)

            Dim prmDefaultIcon As New SqlParameter("@DefaultIcon", SqlDbType.NVarChar, 400)
            prmDefaultIcon.Value = DefaultIcon
            cmd.Parameters.Add(prmDefaultIcon)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            prmRelease.Value = Release
            cmd.Parameters.Add(prmRelease)

            Dim prmLastupdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Each update restamps LastUpdated with today's date at midnight.
            prmLastupdated.Value = System.DateTime.Today
            cmd.Parameters.Add(prmLastupdated)

            Dim prmCalendarStyle As New SqlParameter("@CalendarStyle", SqlDbType.Int, 4)
            prmCalendarStyle.Value = CalendarStyle
            cmd.Parameters.Add(prmCalendarStyle)

            Dim prmDateField As New SqlParameter("@DateField", SqlDbType.NVarChar, 50)
            prmDateField.Value = DateField
            cmd.Parameters.Add(prmDateField)

            Dim prmCalColor As New SqlParameter("@CalColor", SqlDbType.NVarChar, 20)
            prmCalColor.Value = CalColor
            cmd.Parameters.Add(prmCalColor)

            cn.Open()

            ' Only an exception marks failure; the helper's return value is ignored.
            ExecuteNonQueryAndClose(cmd)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            blnRtn = False
        End Try

        Return blnRtn

    End Function

    ''' <summary>
    ''' Calls lgk_FlipCalendarSeriesRelease for one series and returns the Release value from the
    ''' output parameter. On failure it returns 0, which looks the same as a real Release of 0.
    ''' </summary>
    Public Function FlipCalendarSeriesRelease(ByVal IDCalendarSeries As Integer) As Integer

        Dim intRelease As Integer

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_FlipCalendarSeriesRelease", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDCalendarSeries As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            prmIDCalendarSeries.Value = IDCalendarSeries
            cmd.Parameters.Add(prmIDCalendarSeries)

            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' Output only; the procedure writes it, and it is read after execution.
            prmRelease.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmRelease)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

            intRelease = CType(prmRelease.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intRelease = 0
        End Try

        Return intRelease
    End Function

    Public Function CopyCalendarSeries(ByVal IDCalendarSeries As Integer) As Integer

        ' CopyCalendarSeries
        'modification history
        '4/21/2005  Created

        Dim intNewIDCalendarSeries As Integer

        Try

            Dim cn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand("lgk_CopyCalendarSeries", cn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim prmIDCalendarSeries As New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            prmIDCalendarSeries.Value = IDCalendarSeries
            cmd.Parameters.Add(prmIDCalendarSeries)

            Dim prmNewIDCalendarSeries As New SqlParameter("@New_IDCalendarSeries", SqlDbType.Int, 4)
            prmNewIDCalendarSeries.Direction = ParameterDirection.Output
            cmd.Parameters.Add(prmNewIDCalendarSeries)

            cn.Open()

            ExecuteNonQueryAndClose(cmd)

            ' A DBNull output throws in CType and is reported as 0.
            intNewIDCalendarSeries = CType(prmNewIDCalendarSeries.Value, Integer)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            intNewIDCalendarSeries = 0
        End Try

        Return intNewIDCalendarSeries
    End Function

    ' Return a SqlDataReader containing CalendarSeries
    Public Function GetCalendarSeriesSR(ByVal CalendarBarID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader

        ' GetCalendarSeriesSR
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand
        Dim objparamCalendarBarID As SqlParameter
        Dim objparamShowAll As SqlParameter

        Try

            objConnection = New SqlConnection(mConnection)
            objCommand = New SqlCommand("lgk_GetCalendarSeries", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            ' Both parameters are bound to lgk_GetCalendarSeries by name: the bar whose series are
            ' wanted, and the ShowAll switch.
            objparamCalendarBarID = New SqlParameter("@CalendarBarID", SqlDbType.Int, 4)
            objparamCalendarBarID.Value = CalendarBarID
            objCommand.Parameters.Add(objparamCalendarBarID)
            objparamShowAll = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' False is sent as 0 and True as 1 through Math.Abs(CInt()); the procedure decides
            ' what ShowAll includes.
            objparamShowAll.Value = Math.Abs(CInt(ShowAll))
            objCommand.Parameters.Add(objparamShowAll)

            objConnection.Open()

            ' The open reader is returned with CloseConnection set, so the caller's Close releases
            ' the connection.
            Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            ' No reader exists on this path, so the connection is closed here directly.
            If Not objConnection Is Nothing Then
                objConnection.Close()
            End If
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

    ' Return a DataSet containing CalendarSeries.
    Public Function GetCalendarSeriesDS(ByVal CalendarBarID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet

        ' GetCalendarSeriesDS
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection
        Dim objDataAdapter As SqlDataAdapter
        Dim objparamCalendarBarID As SqlParameter
        Dim objparamShowAll As SqlParameter
        Dim objDataset As DataSet

        Try
            objConnection = New SqlConnection(mConnection)
            ' Uses the same procedure and parameters as GetCalendarSeriesSR, buffered into a
            ' DataSet so the connection is released before returning.
            objDataAdapter = New SqlDataAdapter("lgk_GetCalendarSeries", objConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            objparamCalendarBarID = New SqlParameter("@CalendarBarID", SqlDbType.Int, 4)
            objparamCalendarBarID.Value = CalendarBarID
            objDataAdapter.SelectCommand.Parameters.Add(objparamCalendarBarID)

            objparamShowAll = New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            objparamShowAll.Value = Math.Abs(CInt(ShowAll))
            objDataAdapter.SelectCommand.Parameters.Add(objparamShowAll)

            objDataset = New DataSet()
            ' Fill manages the connection and puts the rows in Tables(0), which
            ' GetCalendarSeriesOBJ reads.
            objDataAdapter.Fill(objDataset)

            objConnection.Close()

            Return objDataset

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            'Set up the return data if an error occurred
            objDataset = New DataSet
            ' The empty blank table keeps Tables(0) valid, and GetCalendarSeriesOBJ turns it into
            ' Nothing.
            objDataset.Tables.Add(New DataTable("blank"))
            Return objDataset
        End Try
    End Function

    ' Return a SqlDataReader containing a single CalendarSeries.
    Public Function GetSingleCalendarSeries(ByVal IDCalendarSeries As Integer) As SqlDataReader

        ' GetSingleCalendarSeries
        'modification history
        '4/22/2005  Created

        Dim objConnection As SqlConnection = Nothing
        Dim objCommand As SqlCommand
        Dim objparamIDCalendarSeries As SqlParameter

        Try

            objConnection = New SqlConnection(mConnection)
            objCommand = New SqlCommand("lgk_GetSingleCalendarSeries", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            objparamIDCalendarSeries = New SqlParameter("@IDCalendarSeries", SqlDbType.Int, 4)
            objparamIDCalendarSeries.Value = IDCalendarSeries
            objCommand.Parameters.Add(objparamIDCalendarSeries)

            objConnection.Open()

            ' Returns the open reader for one series; the caller must close it to free the
            ' connection.
            Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            ' The connection is closed here directly because no reader was returned.
            If Not objConnection Is Nothing Then
                objConnection.Close()
            End If
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Callers get Nothing on error and must check for it before reading.
            Return Nothing
        End Try
    End Function

#End Region


End Class
End Namespace
