' Puts stored-procedure access for two tables, RSS feeds and RSS GUIDs, behind a licensed data
' class. Each method that talks to the database creates its own SqlConnection from the inherited
' connection string, binds typed parameters and runs one procedure. Each query comes in three
' shapes: an open SqlDataReader, a filled DataSet, or transport objects built from that DataSet or
' reader. The Save methods choose between Add and Update by whether the ID is positive. Every data
' method catches its own exceptions and sends them to RaiseError or ExceptionManager.Publish
' depending on ThrowErrors. It then returns a fallback (False, 0, Nothing, a partial count or a
' one-table blank DataSet), which callers test instead of catching.
Imports beldaVan.Core
Imports Xheo.Licensing
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
''' <summary>
''' The LicenseProvider attribute names the provider that LicenseManager.Validate consults in the
''' constructor, so an RssDB without a valid license fails when it is created rather than at its
''' first query.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> Public Class RssDB
    Inherits beldaVan.Data.Base
    ''' <summary>
    ''' Holds the license granted in the constructor for the object's lifetime; Dispose releases it.
    ''' </summary>
    Private _license As License = Nothing
    ''' <summary>
    ''' Releases the license only on the disposing path; setting the field to Nothing afterwards
    ''' makes a repeated call do nothing.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (_license Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

#Region "Constructors"
    ''' <summary>
    ''' The connection string goes to the base class; every query method later builds a fresh
    ''' SqlConnection from the inherited mConnection, so no connection is kept between calls.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        ' LicenseManager.Validate throws a LicenseException when the provider grants no valid
        ' license, so the constructor never completes unlicensed; the granted license is kept for
        ' Dispose.
        _license = LicenseManager.Validate(GetType(RssDB), Me)
    End Sub

#End Region

#Region "RSS Feeds CRUD"
    ''' <summary>
    ''' Deletes one feed row by ID through lgk_DeleteRSSFeeds. The result is True unless an
    ''' exception is caught; the affected row count is never examined, so deleting an ID that does
    ''' not exist still reports True.
    ''' </summary>
    Public Function DeleteRSSFeeds(ByVal IDRSSFeeds As Integer) As Boolean
        Dim theResult As Boolean = True
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_DeleteRSSFeeds", theConn)
            ' CommandType.StoredProcedure makes SqlClient call the procedure by name with the
            ' parameters added below as its arguments.
            theCMD.CommandType = CommandType.StoredProcedure
            ' For a fixed-width type such as Int the size 4 only mirrors SQL int's width; it does
            ' not limit the value.
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            ' The connection has to be open before the command is handed to
            ' ExecuteNonQueryAndClose; this method never closes it itself, so closing rests with
            ' that base-class helper.
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
        Catch ex As Exception
            ' Error pattern shared by every method below: with ThrowErrors set the exception goes
            ' to RaiseError, otherwise it is published through ExceptionManager.Publish, and when
            ' that returns the method falls through to its fallback result.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any caught exception, whatever its cause, shows up to the caller only as False.
            theResult = False
      End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Saves each feed through SaveRSSFeeds and returns how many came back with a positive ID, or
    ''' -1 when the array itself is Nothing. Example: three feeds where the second save fails return
    ''' 2, and an empty array returns 0. A Nothing element counts as unsaved because SaveRSSFeeds
    ''' returns 0 for it.
    ''' </summary>
    Public Function SaveAllRSSFeeds(ByRef objRSSFeeds() As BrivaVan.Transport.RSSFeeds) As Integer
        If objRSSFeeds Is Nothing Then Return -1
        Dim theResult As Integer = 0
        Dim objRow As BrivaVan.Transport.RSSFeeds
        Try
            For Each objRow In objRSSFeeds
                If SaveRSSFeeds(objRow) > 0 Then theResult += 1
            Next
        Catch ex As Exception
            ' If an exception reaches this Catch the loop stops, and the count of saves finished
            ' so far is returned rather than an error value.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Reads one feed into a transport object through lgk_GetSingleRSSFeeds. Returns Nothing when
    ''' the ID matches no row, when the reader comes back as Nothing, or when any exception is
    ''' caught.
    ''' </summary>
    Public Function GetSingleRSSFeedsOBJ(ByVal IDRSSFeeds As Integer) As BrivaVan.Transport.RSSFeeds
        Dim theResultRSSFeeds As BrivaVan.Transport.RSSFeeds
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetSingleRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            theConn.Open()
            ' The helper's result may be Nothing, which the check below guards before Read is
            ' called.
            Dim objReader As SqlClient.SqlDataReader = ExecuteReaderOrClose(theCMD)
            Try
            If Not objReader Is Nothing Then
                ' Only the first row is read; any further rows the procedure returns are ignored,
                ' and a False from Read leaves the result unassigned.
                If objReader.Read Then
                    theResultRSSFeeds = New BrivaVan.Transport.RSSFeeds
                    ' Each column is converted with CInt, CDate or CStr; a database NULL in any of
                    ' them makes the conversion throw, and the outer Catch turns that into a
                    ' Nothing result.
                    theResultRSSFeeds.IDRSSFeeds = CInt(objReader("IDRSSFeeds"))
                    theResultRSSFeeds.CreatedByUsersID = CInt(objReader("CreatedByUsersID"))
                    theResultRSSFeeds.CreatedDate = CDate(objReader("CreatedDate"))
                    theResultRSSFeeds.PortalID = CInt(objReader("PortalID"))
                    theResultRSSFeeds.Title = CStr(objReader("Title"))
                    theResultRSSFeeds.numElements = CInt(objReader("numElements"))
                    theResultRSSFeeds.Description = CStr(objReader("Description"))
                    theResultRSSFeeds.ListType = CInt(objReader("ListType"))
                    theResultRSSFeeds.UseGUID = CInt(objReader("UseGUID"))
                    theResultRSSFeeds.Release = CInt(objReader("Release"))
                    ' LastUpdated is read back here but is never sent by SaveRSSFeeds; AddRSSFeeds
                    ' and UpdateRSSFeeds stamp it themselves.
                    theResultRSSFeeds.LastUpdated = CDate(objReader("LastUpdated"))
                    theResultRSSFeeds.SectionType = CInt(objReader("SectionType"))
                    theResultRSSFeeds.SyndicateURL = CStr(objReader("SyndicateURL"))
                    theResultRSSFeeds.Copyright = CStr(objReader("Copyright"))
                    theResultRSSFeeds.ttlNumber = CInt(objReader("ttlNumber"))
                    theResultRSSFeeds.filterResponses = CInt(objReader("filterResponses"))
                    theResultRSSFeeds.LanguageID = CInt(objReader("LanguageID"))
                    theResultRSSFeeds.OwnerUsersID = CInt(objReader("OwnerUsersID"))
                    theResultRSSFeeds.rssImage = CStr(objReader("rssImage"))
                    theResultRSSFeeds.altTitle = CStr(objReader("altTitle"))
                    theResultRSSFeeds.SuggestedFlag = CStr(objReader("SuggestedFlag"))
                End If
            End If
            Finally
                ' The Finally closes the reader even when a column conversion throws, before the
                ' outer Catch handles that exception.
                If Not objReader Is Nothing Then objReader.Close()
            End Try
        Catch ex As Exception
            ' Drops any partly filled object, since a conversion can fail after some properties
            ' were already set at the lines above.
            theResultRSSFeeds = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return theResultRSSFeeds
    End Function
    ''' <summary>
    ''' Returns the single-feed result as a DataSet. On a caught exception it returns a DataSet
    ''' holding one empty table named "blank" instead of Nothing, so callers can index Tables(0)
    ''' without a null check.
    ''' </summary>
    Public Function GetSingleRSSFeedsDS(ByVal IDRSSFeeds As Integer) As DataSet
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theDA As New SqlClient.SqlDataAdapter("lgk_GetSingleRSSFeeds", theConn)
            ' The adapter builds its SelectCommand from the procedure name; CommandType must be
            ' switched so the name runs as a procedure with the parameters below.
            theDA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theDA.SelectCommand.Parameters.Add(IDRSSFeedsParam)
            Dim objDataSet As New DataSet
            ' Fill opens the closed connection itself and closes it again afterwards, which is why
            ' no Open call comes first; the Close that follows finds it already closed on the
            ' success path.
            theDA.Fill(objDataSet)
            theConn.Close()
            Return objDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim theDS As New DataSet
            theDS.Tables.Add(New DataTable("blank"))
            Return theDS
        End Try
    End Function
    ''' <summary>
    ''' Inserts or updates one feed depending on its ID and returns that ID, or 0 on failure. An ID
    ''' of zero or below means new: AddRSSFeeds runs and the new ID is written back into the object.
    ''' Example: a feed with ID 0 is inserted as 17, the object now carries 17 and 17 is returned.
    ''' Saving it again takes the update path and returns 17 if UpdateRSSFeeds succeeds.
    ''' </summary>
    Public Function SaveRSSFeeds(ByRef objRSSFeeds As BrivaVan.Transport.RSSFeeds) As Integer
        Dim theResult As Integer = 0
        ' A Nothing argument counts as a failed save and returns 0 without touching the database.
        If objRSSFeeds Is Nothing Then
            Return theResult
        End If
        Try
            If objRSSFeeds.IDRSSFeeds <= 0 Then
                theResult = AddRSSFeeds(objRSSFeeds.CreatedByUsersID, objRSSFeeds.CreatedDate, objRSSFeeds.PortalID, objRSSFeeds.Title, objRSSFeeds.numElements, objRSSFeeds.Description, objRSSFeeds.ListType, objRSSFeeds.UseGUID, objRSSFeeds.Release, objRSSFeeds.SectionType, objRSSFeeds.SyndicateURL, objRSSFeeds.Copyright, objRSSFeeds.ttlNumber, objRSSFeeds.filterResponses, objRSSFeeds.LanguageID, objRSSFeeds.OwnerUsersID, objRSSFeeds.rssImage, objRSSFeeds.altTitle, objRSSFeeds.SuggestedFlag)
                ' A failed insert returns 0, and that 0 is written back too, so the object stays
                ' marked as new and a later save tries the insert again.
                objRSSFeeds.IDRSSFeeds = theResult
            Else
                ' Every field except LastUpdated is passed, because UpdateRSSFeeds stamps that
                ' itself; a False result leaves theResult at 0.
                If UpdateRSSFeeds(objRSSFeeds.IDRSSFeeds, objRSSFeeds.CreatedByUsersID, objRSSFeeds.CreatedDate, objRSSFeeds.PortalID, objRSSFeeds.Title, objRSSFeeds.numElements, objRSSFeeds.Description, objRSSFeeds.ListType, objRSSFeeds.UseGUID, objRSSFeeds.Release, objRSSFeeds.SectionType, objRSSFeeds.SyndicateURL, objRSSFeeds.Copyright, objRSSFeeds.ttlNumber, objRSSFeeds.filterResponses, objRSSFeeds.LanguageID, objRSSFeeds.OwnerUsersID, objRSSFeeds.rssImage, objRSSFeeds.altTitle, objRSSFeeds.SuggestedFlag) Then
                    theResult = objRSSFeeds.IDRSSFeeds
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
	''' <summary>
	''' Builds an array of feeds from GetRSSFeedsDS using the positional RSSFeeds constructor.
	''' Returns Nothing, not an empty array, when no rows come back. Because GetRSSFeedsDS answers
	''' errors with an empty "blank" table, a failed query also ends up as Nothing here.
	''' </summary>
	Public Function GetRSSFeedsOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As BrivaVan.Transport.RSSFeeds()
        Try
            Dim theDS As DataSet = GetRSSFeedsDS(PortalID, ShowAll)
            ' On the error path of GetRSSFeedsDS, Tables(0) is the empty blank table, so Count is
            ' 0 and the Else branch returns Nothing.
            Dim objView As DataView = New DataView(theDS.Tables(0))
            If objView.Count > 0 Then
                ' VB array bounds give the upper index, so Count - 1 yields exactly Count slots:
                ' with 3 rows the array runs from 0 to 2 and i ends at 3.
                Dim theResult(objView.Count - 1) As BrivaVan.Transport.RSSFeeds
                Dim theRowView As DataRowView
                Dim i As Integer = 0
                For Each theRowView In objView
                    ' The arguments are positional and must follow the RSSFeeds constructor's
                    ' parameter order exactly. A NULL in any column makes its conversion throw,
                    ' and the whole method then returns Nothing.
                    theResult(i) = New BrivaVan.Transport.RSSFeeds(CInt(theRowView("IDRSSFeeds")), CInt(theRowView("CreatedByUsersID")), CDate(theRowView("CreatedDate")), CInt(theRowView("PortalID")), CStr(theRowView("Title")), CInt(theRowView("numElements")), CStr(theRowView("Description")), CInt(theRowView("ListType")), CInt(theRowView("UseGUID")), CInt(theRowView("Release")), CDate(theRowView("LastUpdated")), CInt(theRowView("SectionType")), CStr(theRowView("SyndicateURL")), CStr(theRowView("Copyright")), CInt(theRowView("ttlNumber")), CInt(theRowView("filterResponses")), CInt(theRowView("LanguageID")), CInt(theRowView("OwnerUsersID")), CStr(theRowView("rssImage")), CStr(theRowView("altTitle")), CStr(theRowView("SuggestedFlag")))
                    i += 1
                Next
                Return theResult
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
    Public Function AddRSSFeeds(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal PortalID As Integer, ByVal Title As String, ByVal numElements As Integer, ByVal Description As String, ByVal ListType As Integer, ByVal UseGUID As Integer, ByVal Release As Integer, ByVal SectionType As Integer, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Integer, ByVal filterResponses As Integer, ByVal LanguageID As Integer, ByVal OwnerUsersID As Integer, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String) As Integer
        Dim theResult As Integer
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_AddRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim theResultParam As SqlClient.SqlParameter
            ' An output parameter needs only its type and direction; its Value is set by the
            ' procedure and is meaningful only after execution.
            theResultParam = New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            theResultParam.Direction = ParameterDirection.Output
            theCMD.Parameters.Add(theResultParam)
            Dim CreatedByUsersIDParam As SqlClient.SqlParameter
            CreatedByUsersIDParam = New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            CreatedByUsersIDParam.Value = CreatedByUsersID
            theCMD.Parameters.Add(CreatedByUsersIDParam)
            Dim CreatedDateParam As SqlClient.SqlParameter
            CreatedDateParam = New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            CreatedDateParam.Value = CreatedDate
            theCMD.Parameters.Add(CreatedDateParam)
            Dim PortalIDParam As SqlClient.SqlParameter
            PortalIDParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            theCMD.Parameters.Add(PortalIDParam)
            Dim TitleParam As SqlClient.SqlParameter
            ' The NVarChar sizes in this method cap how many characters of each string are sent,
            ' so a longer title is cut to 150 characters rather than rejected.
            TitleParam = New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
            TitleParam.Value = Title
            theCMD.Parameters.Add(TitleParam)
            Dim numElementsParam As SqlClient.SqlParameter
            numElementsParam = New SqlClient.SqlParameter("@numElements", SqlDbType.Int, 4)
            numElementsParam.Value = numElements
            theCMD.Parameters.Add(numElementsParam)
            Dim DescriptionParam As SqlClient.SqlParameter
            DescriptionParam = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 4000)
            DescriptionParam.Value = Description
            theCMD.Parameters.Add(DescriptionParam)
            Dim ListTypeParam As SqlClient.SqlParameter
            ListTypeParam = New SqlClient.SqlParameter("@ListType", SqlDbType.Int, 4)
            ListTypeParam.Value = ListType
            theCMD.Parameters.Add(ListTypeParam)
            Dim UseGUIDParam As SqlClient.SqlParameter
            UseGUIDParam = New SqlClient.SqlParameter("@UseGUID", SqlDbType.Int, 4)
            UseGUIDParam.Value = UseGUID
            theCMD.Parameters.Add(UseGUIDParam)
            Dim ReleaseParam As SqlClient.SqlParameter
            ReleaseParam = New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
            ReleaseParam.Value = Release
            theCMD.Parameters.Add(ReleaseParam)
            Dim LastUpdatedParam As SqlClient.SqlParameter
            LastUpdatedParam = New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' The caller cannot choose this stamp: it is today's date with the time zeroed, so two
            ' inserts on the same day carry the same LastUpdated. The GUID methods use Now
            ' instead, which keeps the time.
            LastUpdatedParam.Value = Date.Today
            theCMD.Parameters.Add(LastUpdatedParam)
            Dim SectionTypeParam As SqlClient.SqlParameter
            SectionTypeParam = New SqlClient.SqlParameter("@SectionType", SqlDbType.Int, 4)
            SectionTypeParam.Value = SectionType
            theCMD.Parameters.Add(SectionTypeParam)
            Dim SyndicateURLParam As SqlClient.SqlParameter
            SyndicateURLParam = New SqlClient.SqlParameter("@SyndicateURL", SqlDbType.NVarChar, 400)
            SyndicateURLParam.Value = SyndicateURL
            theCMD.Parameters.Add(SyndicateURLParam)
            Dim CopyrightParam As SqlClient.SqlParameter
            CopyrightParam = New SqlClient.SqlParameter("@Copyright", SqlDbType.NVarChar, 150)
            CopyrightParam.Value = Copyright
            theCMD.Parameters.Add(CopyrightParam)
            Dim ttlNumberParam As SqlClient.SqlParameter
            ttlNumberParam = New SqlClient.SqlParameter("@ttlNumber", SqlDbType.Int, 4)
            ttlNumberParam.Value = ttlNumber
            theCMD.Parameters.Add(ttlNumberParam)
            Dim filterResponsesParam As SqlClient.SqlParameter
            filterResponsesParam = New SqlClient.SqlParameter("@filterResponses", SqlDbType.Int, 4)
            filterResponsesParam.Value = filterResponses
            theCMD.Parameters.Add(filterResponsesParam)
            Dim LanguageIDParam As SqlClient.SqlParameter
            LanguageIDParam = New SqlClient.SqlParameter("@LanguageID", SqlDbType.Int, 4)
            LanguageIDParam.Value = LanguageID
            theCMD.Parameters.Add(LanguageIDParam)
            Dim OwnerUsersIDParam As SqlClient.SqlParameter
            OwnerUsersIDParam = New SqlClient.SqlParameter("@OwnerUsersID", SqlDbType.Int, 4)
            OwnerUsersIDParam.Value = OwnerUsersID
            theCMD.Parameters.Add(OwnerUsersIDParam)
            Dim rssImageParam As SqlClient.SqlParameter
            rssImageParam = New SqlClient.SqlParameter("@rssImage", SqlDbType.NVarChar, 400)
            rssImageParam.Value = rssImage
            theCMD.Parameters.Add(rssImageParam)
            Dim altTitleParam As SqlClient.SqlParameter
            altTitleParam = New SqlClient.SqlParameter("@altTitle", SqlDbType.NVarChar, 50)
            altTitleParam.Value = altTitle
            theCMD.Parameters.Add(altTitleParam)
            Dim SuggestedFlagParam As SqlClient.SqlParameter
            SuggestedFlagParam = New SqlClient.SqlParameter("@SuggestedFlag", SqlDbType.NVarChar, 50)
            SuggestedFlagParam.Value = SuggestedFlag
            theCMD.Parameters.Add(SuggestedFlagParam)
            ' Opened explicitly because the command is executed directly, unlike the DataSet
            ' methods where Fill opens the connection.
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
            ' Read only after execution; if the procedure leaves the output NULL, CInt throws and
            ' the Catch below returns 0.
            theResult = CInt(theResultParam.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Sends every field of one existing feed to lgk_UpdateRSSFeeds, including CreatedDate and
    ''' CreatedByUsersID as the caller supplies them. Returns True unless an exception is caught;
    ''' the row count is not checked, so an unknown ID still reports True.
    ''' </summary>
    Public Function UpdateRSSFeeds(ByVal IDRSSFeeds As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal PortalID As Integer, ByVal Title As String, ByVal numElements As Integer, ByVal Description As String, ByVal ListType As Integer, ByVal UseGUID As Integer, ByVal Release As Integer, ByVal SectionType As Integer, ByVal SyndicateURL As String, ByVal Copyright As String, ByVal ttlNumber As Integer, ByVal filterResponses As Integer, ByVal LanguageID As Integer, ByVal OwnerUsersID As Integer, ByVal rssImage As String, ByVal altTitle As String, ByVal SuggestedFlag As String) As Boolean
        Dim theResult As Boolean = True
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_UpdateRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            Dim CreatedByUsersIDParam As New SqlClient.SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            CreatedByUsersIDParam.Value = CreatedByUsersID
            theCMD.Parameters.Add(CreatedByUsersIDParam)
            Dim CreatedDateParam As New SqlClient.SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            CreatedDateParam.Value = CreatedDate
            theCMD.Parameters.Add(CreatedDateParam)
            Dim PortalIDParam As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            theCMD.Parameters.Add(PortalIDParam)
            Dim TitleParam As New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar, 150)
            TitleParam.Value = Title
            theCMD.Parameters.Add(TitleParam)
            Dim numElementsParam As New SqlClient.SqlParameter("@numElements", SqlDbType.Int, 4)
            numElementsParam.Value = numElements
            theCMD.Parameters.Add(numElementsParam)
            Dim DescriptionParam As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 4000)
            DescriptionParam.Value = Description
            theCMD.Parameters.Add(DescriptionParam)
            Dim ListTypeParam As New SqlClient.SqlParameter("@ListType", SqlDbType.Int, 4)
            ListTypeParam.Value = ListType
            theCMD.Parameters.Add(ListTypeParam)
            Dim UseGUIDParam As New SqlClient.SqlParameter("@UseGUID", SqlDbType.Int, 4)
            UseGUIDParam.Value = UseGUID
            theCMD.Parameters.Add(UseGUIDParam)
            Dim ReleaseParam As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
            ReleaseParam.Value = Release
            theCMD.Parameters.Add(ReleaseParam)
            Dim LastUpdatedParam As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddRSSFeeds, LastUpdated is set to today's date here rather than taken from
            ' the caller.
            LastUpdatedParam.Value = Date.Today
            theCMD.Parameters.Add(LastUpdatedParam)
            Dim SectionTypeParam As New SqlClient.SqlParameter("@SectionType", SqlDbType.Int, 4)
            SectionTypeParam.Value = SectionType
            theCMD.Parameters.Add(SectionTypeParam)
            Dim SyndicateURLParam As New SqlClient.SqlParameter("@SyndicateURL", SqlDbType.NVarChar, 400)
            SyndicateURLParam.Value = SyndicateURL
            theCMD.Parameters.Add(SyndicateURLParam)
            Dim CopyrightParam As New SqlClient.SqlParameter("@Copyright", SqlDbType.NVarChar, 150)
            CopyrightParam.Value = Copyright
            theCMD.Parameters.Add(CopyrightParam)
            Dim ttlNumberParam As New SqlClient.SqlParameter("@ttlNumber", SqlDbType.Int, 4)
            ttlNumberParam.Value = ttlNumber
            theCMD.Parameters.Add(ttlNumberParam)
            Dim filterResponsesParam As New SqlClient.SqlParameter("@filterResponses", SqlDbType.Int, 4)
            filterResponsesParam.Value = filterResponses
            theCMD.Parameters.Add(filterResponsesParam)
            Dim LanguageIDParam As New SqlClient.SqlParameter("@LanguageID", SqlDbType.Int, 4)
            LanguageIDParam.Value = LanguageID
            theCMD.Parameters.Add(LanguageIDParam)
            Dim OwnerUsersIDParam As New SqlClient.SqlParameter("@OwnerUsersID", SqlDbType.Int, 4)
            OwnerUsersIDParam.Value = OwnerUsersID
            theCMD.Parameters.Add(OwnerUsersIDParam)
            Dim rssImageParam As New SqlClient.SqlParameter("@rssImage", SqlDbType.NVarChar, 400)
            rssImageParam.Value = rssImage
            theCMD.Parameters.Add(rssImageParam)
            Dim altTitleParam As New SqlClient.SqlParameter("@altTitle", SqlDbType.NVarChar, 50)
            altTitleParam.Value = altTitle
            theCMD.Parameters.Add(altTitleParam)
            Dim SuggestedFlagParam As New SqlClient.SqlParameter("@SuggestedFlag", SqlDbType.NVarChar, 50)
            SuggestedFlagParam.Value = SuggestedFlag
            theCMD.Parameters.Add(SuggestedFlagParam)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = False
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Calls lgk_FlipRSSFeedsRelease for one feed and returns the Release value that the procedure
    ''' hands back in its output parameter. A caught exception also yields 0, so a 0 result alone
    ''' does not tell a failure from a feed whose Release came back as 0.
    ''' </summary>
    Public Function FlipRSSFeedsRelease(ByVal IDRSSFeeds As Integer) As Integer
        Dim theResult As Integer
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_FlipRSSFeedsRelease", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            Dim ReleaseParam As New SqlClient.SqlParameter("@Release", SqlDbType.Int, 4)
            ReleaseParam.Direction = ParameterDirection.Output
            theCMD.Parameters.Add(ReleaseParam)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
            theResult = CInt(ReleaseParam.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    Public Function CopyRSSFeeds(ByVal IDRSSFeeds As Integer) As Integer
        Dim theResult As Integer
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_CopyRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As SqlClient.SqlParameter
            IDRSSFeedsParam = New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            Dim NewRSSFeeds As SqlClient.SqlParameter
            NewRSSFeeds = New SqlClient.SqlParameter("@New_IDRSSFeeds", SqlDbType.Int, 4)
            NewRSSFeeds.Direction = ParameterDirection.Output
            theCMD.Parameters.Add(NewRSSFeeds)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
            theResult = CInt(NewRSSFeeds.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Returns an open SqlDataReader over lgk_GetRSSFeeds, which the caller owns and must close; a
    ''' caught exception returns Nothing. PortalID defaults to -1 and ShowAll to False, and both are
    ''' passed to the procedure as given.
    ''' </summary>
    Public Function GetRSSFeedsSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlClient.SqlDataReader
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim PortalIDParam As SqlClient.SqlParameter
            PortalIDParam = New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            theCMD.Parameters.Add(PortalIDParam)
            Dim ShowAllParam As SqlClient.SqlParameter
            ShowAllParam = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' VB converts True to -1 and False to 0, so Math.Abs turns ShowAll into 1 or 0 for the
            ' Bit parameter: True gives CInt -1, then Abs 1.
            ShowAllParam.Value = Math.Abs(CInt(ShowAll))
            theCMD.Parameters.Add(ShowAllParam)
            ' Must be open before ExecuteReaderOrClose; this method never closes it, so the
            ' returned reader is the caller's only handle on the open connection.
            theConn.Open()
            Return ExecuteReaderOrClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

	''' <summary>
	''' DataSet form of the feed list, and the source GetRSSFeedsOBJ reads from. It uses the same
	''' ShowAll conversion, and errors return a DataSet holding one empty table named "blank".
	''' </summary>
	Public Function GetRSSFeedsDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theDA As New SqlClient.SqlDataAdapter("lgk_GetRSSFeeds", theConn)
            theDA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim PortalIDParam As New SqlClient.SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            theDA.SelectCommand.Parameters.Add(PortalIDParam)
            Dim ShowAllParam As New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ShowAllParam.Value = Math.Abs(CInt(ShowAll))
            theDA.SelectCommand.Parameters.Add(ShowAllParam)
            Dim objDataSet As New DataSet
            theDA.Fill(objDataSet)
            theConn.Close()
            Return objDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim theDS As New DataSet
            theDS.Tables.Add(New DataTable("blank"))
            Return theDS
        End Try
    End Function
    ''' <summary>
    ''' Reader form of the single-feed query; the caller closes the returned reader, and a caught
    ''' exception returns Nothing.
    ''' </summary>
    Public Function GetSingleRSSFeeds(ByVal IDRSSFeeds As Integer) As SqlClient.SqlDataReader
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetSingleRSSFeeds", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSFeedsParam As New SqlClient.SqlParameter("@IDRSSFeeds", SqlDbType.Int, 4)
            IDRSSFeedsParam.Value = IDRSSFeeds
            theCMD.Parameters.Add(IDRSSFeedsParam)
            theConn.Open()
            Return ExecuteReaderOrClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
#End Region

#Region "RSS GUID CRUD"
    ''' <summary>
    ''' Deletes one GUID row through lgk_DeleteRSSGUID; like DeleteRSSFeeds it returns True unless
    ''' an exception is caught, without checking how many rows were removed.
    ''' </summary>
    Public Function DeleteRSSGUID(ByVal IDRSSGUID As Integer) As Boolean
        Dim theResult As Boolean = True
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_DeleteRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theCMD.Parameters.Add(IDRSSGUIDParam)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = False
      End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Array form of SaveRSSGUID: returns -1 for a Nothing array, otherwise the number of entries
    ''' whose save returned a positive ID. An exception reaching the Catch returns the count reached
    ''' so far.
    ''' </summary>
    Public Function SaveAllRSSGUID(ByRef objRSSGUID() As BrivaVan.Transport.RSSGUID) As Integer
        If objRSSGUID Is Nothing Then Return -1
        Dim theResult As Integer = 0
        Dim objRow As BrivaVan.Transport.RSSGUID
        Try
            For Each objRow In objRSSGUID
                If SaveRSSGUID(objRow) > 0 Then theResult += 1
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Reads one GUID row into a transport object, using only the first row. Returns Nothing when
    ''' no row matches, the reader is Nothing, a column is NULL or any exception is caught.
    ''' </summary>
    Public Function GetSingleRSSGUIDOBJ(ByVal IDRSSGUID As Integer) As BrivaVan.Transport.RSSGUID
        Dim theResultRSSGUID As BrivaVan.Transport.RSSGUID
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetSingleRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theCMD.Parameters.Add(IDRSSGUIDParam)
            theConn.Open()
            Dim objReader As SqlClient.SqlDataReader = ExecuteReaderOrClose(theCMD)
            Try
            If Not objReader Is Nothing Then
                If objReader.Read Then
                    theResultRSSGUID = New BrivaVan.Transport.RSSGUID
                    theResultRSSGUID.IDRSSGUID = CInt(objReader("IDRSSGUID"))
                    theResultRSSGUID.rssType = CInt(objReader("rssType"))
                    theResultRSSGUID.rssItemID = CInt(objReader("rssItemID"))
                    theResultRSSGUID.rssGUID = CStr(objReader("rssGUID"))
                    ' LastUpdated is carried on the object but never sent by SaveRSSGUID;
                    ' AddRSSGUID and UpdateRSSGUID stamp it themselves.
                    theResultRSSGUID.LastUpdated = CDate(objReader("LastUpdated"))
                End If
            End If
            Finally
                ' Runs before the outer Catch, so the reader is closed even when a conversion
                ' throws.
                If Not objReader Is Nothing Then objReader.Close()
            End Try
        Catch ex As Exception
            theResultRSSGUID = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return theResultRSSGUID
    End Function
    ''' <summary>
    ''' DataSet form of the single GUID query; Fill manages the connection, and errors return a
    ''' DataSet with one empty "blank" table.
    ''' </summary>
    Public Function GetSingleRSSGUIDDS(ByVal IDRSSGUID As Integer) As DataSet
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theDA As New SqlClient.SqlDataAdapter("lgk_GetSingleRSSGUID", theConn)
            theDA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theDA.SelectCommand.Parameters.Add(IDRSSGUIDParam)
            Dim objDataSet As New DataSet
            theDA.Fill(objDataSet)
            theConn.Close()
            Return objDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim theDS As New DataSet
            theDS.Tables.Add(New DataTable("blank"))
            Return theDS
        End Try
    End Function
    ''' <summary>
    ''' Same insert-or-update rule as SaveRSSFeeds: an ID of zero or below inserts and writes the
    ''' new ID back, and a positive ID updates and is returned on success. Example: ID -1 with an
    ''' insert returning 42 leaves the object at 42 and returns 42, while a failed insert writes 0
    ''' and keeps it marked as new.
    ''' </summary>
    Public Function SaveRSSGUID(ByRef objRSSGUID As BrivaVan.Transport.RSSGUID) As Integer
        Dim theResult As Integer = 0
        If objRSSGUID Is Nothing Then
            Return theResult
        End If
        Try
            If objRSSGUID.IDRSSGUID <= 0 Then
                ' Only type, item ID and GUID text are passed; AddRSSGUID stamps LastUpdated.
                theResult = AddRSSGUID(objRSSGUID.rssType, objRSSGUID.rssItemID, objRSSGUID.rssGUID)
                objRSSGUID.IDRSSGUID = theResult
            Else
                If UpdateRSSGUID(objRSSGUID.IDRSSGUID, objRSSGUID.rssType, objRSSGUID.rssItemID, objRSSGUID.rssGUID) Then
                    theResult = objRSSGUID.IDRSSGUID
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Returns an array of GUID rows for one rssType, built from GetRSSGUIDDS. Returns Nothing
    ''' rather than an empty array when nothing matches, and also when the query fails, because the
    ''' blank fallback table has no rows.
    ''' </summary>
    Public Function GetRSSGUIDOBJ(ByVal rssType As Integer) As BrivaVan.Transport.RSSGUID()
        Try
            Dim theDS As DataSet = GetRSSGUIDDS(rssType)
            Dim objView As DataView = New DataView(theDS.Tables(0))
            If objView.Count > 0 Then
                Dim theResult(objView.Count - 1) As BrivaVan.Transport.RSSGUID
                Dim theRowView As DataRowView
                Dim i As Integer = 0
                For Each theRowView In objView
                    ' Positional arguments follow the RSSGUID constructor's order; a NULL column
                    ' throws and the method returns Nothing.
                    theResult(i) = New BrivaVan.Transport.RSSGUID(CInt(theRowView("IDRSSGUID")), CInt(theRowView("rssType")), CInt(theRowView("rssItemID")), CStr(theRowView("rssGUID")), CDate(theRowView("LastUpdated")))
                    i += 1
                Next
                Return theResult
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
    Public Function AddRSSGUID(ByVal rssType As Integer, ByVal rssItemID As Integer, ByVal rssGUID As String) As Integer
        Dim theResult As Integer
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_AddRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Direction = ParameterDirection.Output
            theCMD.Parameters.Add(IDRSSGUIDParam)
            Dim rssTypeParam As New SqlClient.SqlParameter("@rssType", SqlDbType.Int, 4)
            rssTypeParam.Value = rssType
            theCMD.Parameters.Add(rssTypeParam)
            Dim rssItemIDParam As New SqlClient.SqlParameter("@rssItemID", SqlDbType.Int, 4)
            rssItemIDParam.Value = rssItemID
            theCMD.Parameters.Add(rssItemIDParam)
            Dim rssGUIDParam As New SqlClient.SqlParameter("@rssGUID", SqlDbType.NVarChar, 50)
            rssGUIDParam.Value = rssGUID
            theCMD.Parameters.Add(rssGUIDParam)
            Dim LastUpdatedParam As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Unlike the feed methods, which use Date.Today, this stamp is Now, so it keeps the
            ' time of day.
            LastUpdatedParam.Value = Now
            theCMD.Parameters.Add(LastUpdatedParam)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
            ' A NULL output makes CInt throw, and the Catch turns that into 0.
            theResult = CInt(IDRSSGUIDParam.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Sends new type, item ID and GUID text for an existing row and stamps LastUpdated with Now.
    ''' True means only that no exception was caught; the row count is not checked.
    ''' </summary>
    Public Function UpdateRSSGUID(ByVal IDRSSGUID As Integer, ByVal rssType As Integer, ByVal rssItemID As Integer, ByVal rssGUID As String) As Boolean
        Dim theResult As Boolean = True
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_UpdateRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theCMD.Parameters.Add(IDRSSGUIDParam)
            Dim rssTypeParam As New SqlClient.SqlParameter("@rssType", SqlDbType.Int, 4)
            rssTypeParam.Value = rssType
            theCMD.Parameters.Add(rssTypeParam)
            Dim rssItemIDParam As New SqlClient.SqlParameter("@rssItemID", SqlDbType.Int, 4)
            rssItemIDParam.Value = rssItemID
            theCMD.Parameters.Add(rssItemIDParam)
            Dim rssGUIDParam As New SqlClient.SqlParameter("@rssGUID", SqlDbType.NVarChar, 50)
            rssGUIDParam.Value = rssGUID
            theCMD.Parameters.Add(rssGUIDParam)
            Dim LastUpdatedParam As New SqlClient.SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            LastUpdatedParam.Value = Now
            theCMD.Parameters.Add(LastUpdatedParam)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = False
        End Try
        Return theResult
    End Function
    Public Function CopyRSSGUID(ByVal IDRSSGUID As Integer) As Integer
        Dim theResult As Integer
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_CopyRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As SqlClient.SqlParameter
            IDRSSGUIDParam = New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theCMD.Parameters.Add(IDRSSGUIDParam)
            Dim NewRSSGUID As SqlClient.SqlParameter
            NewRSSGUID = New SqlClient.SqlParameter("@New_IDRSSGUID", SqlDbType.Int, 4)
            NewRSSGUID.Direction = ParameterDirection.Output
            theCMD.Parameters.Add(NewRSSGUID)
            theConn.Open()
            ExecuteNonQueryAndClose(theCMD)
            theResult = CInt(NewRSSGUID.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            theResult = 0
        End Try
        Return theResult
    End Function
    ''' <summary>
    ''' Returns an open reader over all GUID rows of one rssType, which the caller must close; a
    ''' caught exception returns Nothing.
    ''' </summary>
    Public Function GetRSSGUIDSR(ByVal rssType As Integer) As SqlClient.SqlDataReader
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim rssTypeParam As SqlClient.SqlParameter
            rssTypeParam = New SqlClient.SqlParameter("@rssType", SqlDbType.Int, 4)
            rssTypeParam.Value = rssType
            theCMD.Parameters.Add(rssTypeParam)
            theConn.Open()
            Return ExecuteReaderOrClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet form used by GetRSSGUIDOBJ; Fill opens and closes the connection itself, and errors
    ''' return one empty "blank" table.
    ''' </summary>
    Public Function GetRSSGUIDDS(ByVal rssType As Integer) As DataSet
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theDA As New SqlClient.SqlDataAdapter("lgk_GetRSSGUID", theConn)
            theDA.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim rssTypeParam As New SqlClient.SqlParameter("@rssType", SqlDbType.Int, 4)
            rssTypeParam.Value = rssType
            theDA.SelectCommand.Parameters.Add(rssTypeParam)
            Dim objDataSet As New DataSet
            theDA.Fill(objDataSet)
            theConn.Close()
            Return objDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim theDS As New DataSet
            theDS.Tables.Add(New DataTable("blank"))
            Return theDS
        End Try
    End Function
    ''' <summary>
    ''' Reader form of the single GUID query; the caller closes the returned reader, and a caught
    ''' exception returns Nothing.
    ''' </summary>
    Public Function GetSingleRSSGUID(ByVal IDRSSGUID As Integer) As SqlClient.SqlDataReader
        Try
            Dim theConn As New SqlClient.SqlConnection(mConnection)
            Dim theCMD As New SqlClient.SqlCommand("lgk_GetSingleRSSGUID", theConn)
            theCMD.CommandType = CommandType.StoredProcedure
            Dim IDRSSGUIDParam As New SqlClient.SqlParameter("@IDRSSGUID", SqlDbType.Int, 4)
            IDRSSGUIDParam.Value = IDRSSGUID
            theCMD.Parameters.Add(IDRSSGUIDParam)
            theConn.Open()
            Return ExecuteReaderOrClose(theCMD)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
#End Region
End Class
End Namespace
