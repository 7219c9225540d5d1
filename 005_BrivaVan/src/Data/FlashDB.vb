' Reads and writes Flash records in SQL Server, mostly through stored procedures; GetAllFlash
' instead builds its own SELECT text. The object-level methods are layered on the raw ones:
' SaveAllFlash calls SaveFlash once per item, SaveFlash picks AddFlash or UpdateFlash by the
' item's ID, and GetFlashOBJ turns the DataSet from GetFlashDS into a Flash array. Across calls
' the class keeps only the mConnection string from the base class and the license obtained in the
' constructor, which Dispose releases. No connection is kept between calls, so the methods can be
' called in any order.
Imports Xheo.Licensing
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.CommonModule

Imports BrivaVan.Transport
Namespace Data
'Purpose: Database interactive methods for Flash object

<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class FlashDB
    Inherits beldaVan.Data.Base
    ''' <summary>
    ''' Each method opens its own connection from mConnection. Methods with a Try block route errors
    ''' to RaiseError or ExceptionManager.Publish depending on ThrowErrors, then return a fallback
    ''' value. The reader and DataSet getters let exceptions reach the caller.
    ''' </summary>
    Private _license As License = Nothing
    ''' <summary>
    ''' Releases the license taken in the constructor, but only on the explicit disposing path, and
    ''' sets the field to Nothing so a second call does nothing.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If _license IsNot Nothing Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the connection string to the base class, then validates a license for FlashDB.
    ''' LicenseManager.Validate throws a LicenseException when no valid license is granted, so
    ''' construction fails before any database method can run.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)

        MyBase.New(theConnection)

        Me._license = LicenseManager.Validate(GetType(FlashDB), Me)
    End Sub


#Region "Object - Delete Flash"
    ''' <summary>
    ''' Returns True unless an exception occurs. It does not report whether a row with that ID
    ''' existed, so deleting an unknown ID still returns True.
    ''' </summary>
    Public Function DeleteFlash(ByVal IDFlash As Integer) As Boolean
        Dim result As Boolean = True
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlCommand("lgk_DeleteFlash", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Value = IDFlash
            comm.Parameters.Add(paramIDFlash)

            conn.Open()
            ExecuteNonQueryAndClose(comm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' This fallback is reached only if RaiseError returns rather than throwing.
            result = False
        End Try
        Return result
    End Function
#End Region
#Region "Object - Save All Flash"
    ''' <summary>
    ''' Returns how many items SaveFlash stored with a positive ID. For example, three items where
    ''' one save returns 0 gives 2.
    ''' </summary>
    Public Function SaveAllFlash(ByRef objFlash As Flash()) As Integer
        ' A Nothing array returns -1, so callers can tell it apart from an empty array, which
        ' returns 0.
        If objFlash Is Nothing Then
            Return -1
        End If
        Dim objFlashItem As Flash
        Dim result As Integer = 0

        Try
            For Each objFlashItem In objFlash
                ' SaveFlash handles its own exceptions and returns 0 on failure, so a failed item
                ' is skipped and the loop goes on to the next one.
                If SaveFlash(objFlashItem) > 0 Then
                    result += 1
                End If
            Next
        Catch ex As Exception
            ' Reached only when an error escapes SaveFlash, for example when RaiseError throws.
            ' The loop then stops, and if RaiseError returns, the count of items saved so far is
            ' returned.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return result
    End Function
#End Region
#Region "Object - Get one Flash"
    ''' <summary>
    ''' Loads one Flash by ID, copying each column of the first result row into a new object.
    ''' Returns Nothing when no row matches or when any step fails.
    ''' </summary>
    Public Function GetSingleFlashOBJ(ByVal IDFlash As Integer) As Flash
        Dim result As Flash

        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlCommand("lgk_GetSingleFlash", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Value = IDFlash
            comm.Parameters.Add(paramIDFlash)

            conn.Open()
            ' CloseConnection ties the connection to the reader, so closing the reader in the
            ' Finally block also closes the connection opened above.
            Dim recFlash As SqlDataReader = comm.ExecuteReader(CommandBehavior.CloseConnection)
            Try
            ' Only the first row is read. If there is none, result keeps its default of Nothing.
            If (Not recFlash Is Nothing) AndAlso recFlash.Read Then
                result = New Flash
                result.IDFlash = recFlash("IDFlash")
                result.CreatedByUsersID = recFlash("CreatedByUsersID")
                result.OwnerUserID = recFlash("OwnerUserID")
                result.CreatedDate = recFlash("CreatedDate")
                result.Title = recFlash("Title")
                result.flashFile = recFlash("flashFile")
                result.classID = recFlash("classID")
                result.codebase = recFlash("codebase")
                result.name = recFlash("name")
                result.width = recFlash("width")
                result.height = recFlash("height")
                result.quality = recFlash("quality")
                result.bgcolor = recFlash("bgcolor")
                result.expireDate = recFlash("expireDate")
                result.IsLoop = recFlash("IsLoop")
                result.FlashTypeID = recFlash("FlashTypeID")
                result.SuggestedFlag = recFlash("SuggestedFlag")
                result.PortalID = recFlash("PortalID")
                result.Release = recFlash("Release")
                result.LastUpdated = recFlash("LastUpdated")
            End If
            Finally
                ' Runs even when a column read or assignment throws, so the reader and its
                ' connection are closed before the outer Catch handles the error.
                If Not recFlash Is Nothing Then
                    recFlash.Close()
                End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Discards any partly filled object, so a failed load returns Nothing rather than a
            ' half-populated Flash.
            result = Nothing
        End Try
        Return result
    End Function
#End Region
#Region "DataSet - Get one Flash"
    ''' <summary>
    ''' Returns the same row as GetSingleFlashOBJ, but as a DataSet. On failure it returns a DataSet
    ''' holding a single empty table named "blank" instead of Nothing.
    ''' </summary>
    Public Function GetSingleFlashDS(ByVal IDFlash As Integer) As DataSet
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlDataAdapter("lgk_GetSingleFlash", conn)
            comm.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Value = IDFlash
            comm.SelectCommand.Parameters.Add(paramIDFlash)

            Dim result As New DataSet
            ' The connection is never opened here. SqlDataAdapter.Fill opens a closed connection
            ' itself and closes it again when it finishes.
            comm.Fill(result)
            conn.Close()
            Return result
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' The placeholder table means the fallback DataSet still has a Tables(0), so callers
            ' that index the first table get zero rows instead of an error.
            Dim results As New DataSet
            results.Tables.Add(New DataTable("blank"))
            Return results
        End Try
    End Function
#End Region
#Region "Object - Save Flash information"
    ''' <summary>
    ''' Inserts or updates depending on the object's ID and returns the stored ID, or 0 for a
    ''' Nothing object, a failed update or an error.
    ''' </summary>
    Public Function SaveFlash(ByRef objFlash As Flash) As Integer
        Dim result As Integer = 0

        If objFlash Is Nothing Then
            Return result
        End If

        Try
            ' An ID of 0 or less means the record is new: AddFlash runs, and the returned ID is
            ' written back into the object. Otherwise UpdateFlash runs, and the existing ID is
            ' returned only if it reports success. For example, IDFlash 0 with a new ID of 57 sets
            ' objFlash.IDFlash to 57.
            If objFlash.IDFlash <= 0 Then
                result = AddFlash(objFlash.CreatedByUsersID, objFlash.OwnerUserID, objFlash.CreatedDate, objFlash.Title, objFlash.flashFile, objFlash.classID, objFlash.codebase, objFlash.name, objFlash.width, objFlash.height, objFlash.quality, objFlash.bgcolor, objFlash.expireDate, objFlash.IsLoop, objFlash.FlashTypeID, objFlash.SuggestedFlag, objFlash.PortalID, objFlash.Release)
                objFlash.IDFlash = result
            ElseIf UpdateFlash(objFlash.IDFlash, objFlash.CreatedByUsersID, objFlash.OwnerUserID, objFlash.CreatedDate, objFlash.Title, objFlash.flashFile, objFlash.classID, objFlash.codebase, objFlash.name, objFlash.width, objFlash.height, objFlash.quality, objFlash.bgcolor, objFlash.expireDate, objFlash.IsLoop, objFlash.FlashTypeID, objFlash.SuggestedFlag, objFlash.PortalID, objFlash.Release) Then
                result = objFlash.IDFlash
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Resets the result so an error after AddFlash has assigned an ID still returns 0.
            result = 0
        End Try

        Return result
    End Function
#End Region
#Region "Object - Get all Flash"
    ''' <summary>
    ''' Builds a Flash array from every row that lgk_GetFlash returns for the portal. Errors from
    ''' GetFlashDS are caught here and give Nothing.
    ''' </summary>
    Public Function GetFlashOBJ(Optional ByVal PortalID As Integer = -1) As Flash()
        Try
            Dim results1 As DataSet = GetFlashDS(PortalID)
            Dim results2 As New DataView(results1.Tables(0))
            ' The DataView wraps the first table without filtering or sorting, so the rows keep
            ' the order the procedure returns.
            If results2.Count > 0 Then
                ' VB array bounds are upper bounds, so three rows give New Flash(2), with slots 0
                ' to 2.
                Dim results As Flash() = New Flash(results2.Count - 1) {}
                Dim row As DataRowView
                Dim counter As Integer = 0
                For Each row In results2
                    ' The arguments follow the Flash constructor's positional order, so any column
                    ' added or reordered there must be matched here.
                    results(counter) = New Flash(row("IDFlash"), row("CreatedByUsersID"), row("OwnerUserID"), row("CreatedDate"), row("Title"), row("flashFile"), row("classID"), row("codebase"), row("name"), row("width"), row("height"), row("quality"), row("bgcolor"), row("expireDate"), row("IsLoop"), row("FlashTypeID"), row("SuggestedFlag"), row("PortalID"), row("Release"), row("LastUpdated"))
                    counter += 1
                Next
                Return results
            Else
                ' An empty result returns Nothing rather than an empty array, so callers must test
                ' for Nothing before looping.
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
#End Region
#Region "CRUD"
    ''' <summary>
    ''' Inserts a Flash through lgk_AddFlash and returns the new ID from the output parameter, or 0
    ''' on error. SaveFlash uses that 0 to tell failure from success.
    ''' </summary>
    Public Function AddFlash(ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As Date, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlCommand("lgk_AddFlash", conn)
            comm.CommandType = CommandType.StoredProcedure
            ' An output parameter with no value set, which the procedure fills with the new row's
            ' ID. That value is read after execution.
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Direction = ParameterDirection.Output
            comm.Parameters.Add(paramIDFlash)
            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            comm.Parameters.Add(paramCreatedByUsersID)
            Dim paramOwnerUserID As New SqlParameter("@OwnerUserID", SqlDbType.Int, 4)
            paramOwnerUserID.Value = OwnerUserID
            comm.Parameters.Add(paramOwnerUserID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            comm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            comm.Parameters.Add(paramTitle)
            Dim paramflashFile As New SqlParameter("@flashFile", SqlDbType.NVarChar, 350)
            paramflashFile.Value = flashFile
            comm.Parameters.Add(paramflashFile)
            Dim paramclassID As New SqlParameter("@classID", SqlDbType.NVarChar, 75)
            paramclassID.Value = classID
            comm.Parameters.Add(paramclassID)
            Dim paramcodebase As New SqlParameter("@codebase", SqlDbType.NVarChar, 500)
            paramcodebase.Value = codebase
            comm.Parameters.Add(paramcodebase)
            Dim paramname As New SqlParameter("@name", SqlDbType.NVarChar, 50)
            paramname.Value = name
            comm.Parameters.Add(paramname)
            Dim paramwidth As New SqlParameter("@width", SqlDbType.NVarChar, 20)
            paramwidth.Value = width
            comm.Parameters.Add(paramwidth)
            Dim paramheight As New SqlParameter("@height", SqlDbType.NVarChar, 20)
            paramheight.Value = height
            comm.Parameters.Add(paramheight)
            Dim paramquality As New SqlParameter("@quality", SqlDbType.Int, 4)
            paramquality.Value = quality
            comm.Parameters.Add(paramquality)
            Dim parambgcolor As New SqlParameter("@bgcolor", SqlDbType.NVarChar, 7)
            parambgcolor.Value = bgcolor
            comm.Parameters.Add(parambgcolor)
            Dim paramexpireDate As New SqlParameter("@expireDate", SqlDbType.DateTime, 8)
            paramexpireDate.Value = expireDate
            comm.Parameters.Add(paramexpireDate)
            Dim paramIsLoop As New SqlParameter("@IsLoop", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in VB, so Math.Abs maps True to 1 and False to 0 for the bit
            ' column.
            paramIsLoop.Value = Math.Abs(CInt(IsLoop))
            comm.Parameters.Add(paramIsLoop)
            Dim paramFlashTypeID As New SqlParameter("@FlashTypeID", SqlDbType.Int, 4)
            paramFlashTypeID.Value = FlashTypeID
            comm.Parameters.Add(paramFlashTypeID)
            Dim paramSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
            paramSuggestedFlag.Value = SuggestedFlag
            comm.Parameters.Add(paramSuggestedFlag)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            comm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            comm.Parameters.Add(paramRelease)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is always today's date with a midnight time part, never a value supplied
            ' by the caller.
            paramLastUpdated.Value = Date.Today
            comm.Parameters.Add(paramLastUpdated)

            conn.Open()
            ExecuteNonQueryAndClose(comm)
            ' The output value is converted implicitly to the Integer return type.
            Return paramIDFlash.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Returned only if RaiseError does not throw. The 0 makes SaveFlash treat the add as
            ' failed.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Overwrites every column of the row with the given ID through lgk_UpdateFlash, using the same
    ''' parameter sizes and conversions as AddFlash. Returns False only when an exception is caught.
    ''' </summary>
    Public Function UpdateFlash(ByVal IDFlash As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal flashFile As String, ByVal classID As String, ByVal codebase As String, ByVal name As String, ByVal width As String, ByVal height As String, ByVal quality As Integer, ByVal bgcolor As String, ByVal expireDate As Date, ByVal IsLoop As Boolean, ByVal FlashTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
        Dim result As Boolean = True
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlCommand("lgk_UpdateFlash", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Value = IDFlash
            comm.Parameters.Add(paramIDFlash)
            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            comm.Parameters.Add(paramCreatedByUsersID)
            Dim paramOwnerUserID As New SqlParameter("@OwnerUserID", SqlDbType.Int, 4)
            paramOwnerUserID.Value = OwnerUserID
            comm.Parameters.Add(paramOwnerUserID)
            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            comm.Parameters.Add(paramCreatedDate)
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            comm.Parameters.Add(paramTitle)
            Dim paramflashFile As New SqlParameter("@flashFile", SqlDbType.NVarChar, 350)
            paramflashFile.Value = flashFile
            comm.Parameters.Add(paramflashFile)
            Dim paramclassID As New SqlParameter("@classID", SqlDbType.NVarChar, 75)
            paramclassID.Value = classID
            comm.Parameters.Add(paramclassID)
            Dim paramcodebase As New SqlParameter("@codebase", SqlDbType.NVarChar, 500)
            paramcodebase.Value = codebase
            comm.Parameters.Add(paramcodebase)
            Dim paramname As New SqlParameter("@name", SqlDbType.NVarChar, 50)
            paramname.Value = name
            comm.Parameters.Add(paramname)
            Dim paramwidth As New SqlParameter("@width", SqlDbType.NVarChar, 20)
            paramwidth.Value = width
            comm.Parameters.Add(paramwidth)
            Dim paramheight As New SqlParameter("@height", SqlDbType.NVarChar, 20)
            paramheight.Value = height
            comm.Parameters.Add(paramheight)
            Dim paramquality As New SqlParameter("@quality", SqlDbType.Int, 4)
            paramquality.Value = quality
            comm.Parameters.Add(paramquality)
            Dim parambgcolor As New SqlParameter("@bgcolor", SqlDbType.NVarChar, 7)
            parambgcolor.Value = bgcolor
            comm.Parameters.Add(parambgcolor)
            Dim paramexpireDate As New SqlParameter("@expireDate", SqlDbType.DateTime, 8)
            paramexpireDate.Value = expireDate
            comm.Parameters.Add(paramexpireDate)
            Dim paramIsLoop As New SqlParameter("@IsLoop", SqlDbType.Bit, 1)
            paramIsLoop.Value = Math.Abs(CInt(IsLoop))
            comm.Parameters.Add(paramIsLoop)
            Dim paramFlashTypeID As New SqlParameter("@FlashTypeID", SqlDbType.Int, 4)
            paramFlashTypeID.Value = FlashTypeID
            comm.Parameters.Add(paramFlashTypeID)
            Dim paramSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
            paramSuggestedFlag.Value = SuggestedFlag
            comm.Parameters.Add(paramSuggestedFlag)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            comm.Parameters.Add(paramPortalID)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            comm.Parameters.Add(paramRelease)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddFlash, the update stamps LastUpdated with today's date.
            paramLastUpdated.Value = Date.Today
            comm.Parameters.Add(paramLastUpdated)

            conn.Open()
            ExecuteNonQueryAndClose(comm)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try
        Return result
    End Function
#End Region
#Region "Flip Flash Release Flag - Moves block to Release = 0 (off), 1 (internal) or 2 (External)"
    ''' <summary>
    ''' Calls lgk_FlipFlashRelease and returns the Release value the procedure reports back through
    ''' its output parameter.
    ''' </summary>
    Public Function FlipFlashRelease(ByVal IDFlash As Integer) As Integer
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim comm As New SqlCommand("lgk_FlipFlashRelease", conn)
            comm.CommandType = CommandType.StoredProcedure
            Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
            paramIDFlash.Value = IDFlash
            comm.Parameters.Add(paramIDFlash)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            comm.Parameters.Add(paramRelease)

            conn.Open()
            ExecuteNonQueryAndClose(comm)
            ' The output parameter is read after execution and converted implicitly to Integer.
            Return paramRelease.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' A failure also returns 0, which matches the value the region title gives for off.
            Return 0
        End Try
    End Function
#End Region
#Region "Get all Flash - DataReader"
    ''' <summary>
    ''' Returns an open reader over every Flash for the portal, with -1 as the default PortalID.
    ''' There is no Try block, so failures reach the caller, and the caller reads and closes the
    ''' reader.
    ''' </summary>
    Public Function GetFlashSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim comm As New SqlCommand("lgk_GetFlash", conn)
        comm.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        comm.Parameters.Add(paramPortalID)

        conn.Open()
        Return ExecuteReaderOrClose(comm)

    End Function
#End Region
#Region "Get all Flash - DataSet"
    ''' <summary>
    ''' Same query as GetFlashSR, buffered into a DataSet. GetFlashOBJ relies on the rows being in
    ''' its first table.
    ''' </summary>
    Public Function GetFlashDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Dim conn As New SqlConnection(mConnection)
        Dim comm As New SqlDataAdapter("lgk_GetFlash", conn)
        comm.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        comm.SelectCommand.Parameters.Add(paramPortalID)

        Dim result As New DataSet
        ' Errors from Fill are not caught here. GetFlashOBJ catches them, but direct callers get
        ' the exception.
        comm.Fill(result)
        conn.Close()
        Return result

    End Function
#End Region
#Region "Get Single Flash Row by ID - DataReader"
    ''' <summary>
    ''' Reader counterpart of GetSingleFlashDS, without its error handling. The caller reads and
    ''' closes the returned reader.
    ''' </summary>
    Public Function GetSingleFlash(ByVal IDFlash As Integer) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim comm As New SqlCommand("lgk_GetSingleFlash", conn)
        comm.CommandType = CommandType.StoredProcedure
        Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
        paramIDFlash.Value = IDFlash
        comm.Parameters.Add(paramIDFlash)

        conn.Open()
        Return ExecuteReaderOrClose(comm)

    End Function
#End Region
#Region "Get Abbreviated Flash Row by ID - DataReader"
    ''' <summary>
    ''' Like GetSingleFlash but calls lgk_GetSingleFlashShort and also passes GroupType, which
    ''' defaults to -1.
    ''' </summary>
    Public Function GetSingleFlashShort(ByVal IDFlash As Integer, Optional ByVal GroupType As Integer = -1) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim comm As New SqlCommand("lgk_GetSingleFlashShort", conn)
        comm.CommandType = CommandType.StoredProcedure
        Dim paramIDFlash As New SqlParameter("@IDFlash", SqlDbType.Int, 4)
        paramIDFlash.Value = IDFlash
        comm.Parameters.Add(paramIDFlash)
        Dim paramGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
        paramGroupType.Value = GroupType
        comm.Parameters.Add(paramGroupType)

        conn.Open()
        Return ExecuteReaderOrClose(comm)

    End Function
#End Region
#Region "Get all Flash - DataSet"
    ''' <summary>
    ''' Builds the SELECT text at run time from the filter arguments and returns the matches sorted
    ''' by title. Only the Partial filter is sent as a parameter; the numeric arguments are
    ''' concatenated into the SQL text.
    ''' </summary>
    Public Function GetAllFlash(ByVal GroupTypeValue As Integer, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ShowStatus As Boolean = False, Optional ByVal ShowAll As Boolean = False) As DataSet
        Dim strSQL As String = ""
        Dim conn As New SqlConnection(mConnection)
        Dim comm As New SqlDataAdapter(String.Empty, conn)
        comm.SelectCommand.CommandType = CommandType.Text
        ' NumberofRecs 0 returns every Flash column. Any other value returns only that many rows,
        ' as the pair DbComboText and DbComboValue.
        If NumberofRecs = 0 Then
            strSQL = "SELECT Flash.* "
        Else
            If Not ShowStatus Then
                strSQL = "SELECT TOP " & NumberofRecs & " Flash.Title AS DbComboText, Flash.IDFlash AS DbComboValue "
            Else
                ' With ShowStatus, the display text gets a release prefix. For example, Release 1,
                ' aValue "Banner" and Title "Intro" give "(Int) Banner Intro".
                strSQL = "SELECT TOP " & NumberofRecs & " CASE Flash.Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + Flash.Title AS DbComboText, Flash.IDFlash AS DbComboValue "
            End If
        End If
        ' Because the WHERE clause tests GlobalTypes columns, Flash rows with no matching
        ' GlobalTypes row are dropped despite the outer join.
        strSQL &= "FROM Flash LEFT OUTER JOIN GlobalTypes ON Flash.FlashTypeID = GlobalTypes.aNumber "
        ' The GlobalTypes conditions are always present, so the WHERE clause always has at least
        ' one condition before the trailing AND. This also compares GlobalTypes.PortalID with -1
        ' when no portal is given.
        strSQL &= "WHERE (GlobalTypes.Release <> 0) AND (GlobalTypes.PortalID  = " & PortalID & ") AND (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
        If ListTypeID > -1 Then
            strSQL &= "(Flash.FlashTypeID = " & ListTypeID & ") AND "
        End If
        ' Given a portal, rows with Flash.PortalID -1 are kept alongside that portal's own rows.
        If PortalID > -1 Then
            strSQL &= "((Flash.PortalID = -1) OR (Flash.PortalID = " & PortalID & ")) AND "
        End If
        ' Unless ShowAll is set, rows with Flash.Release 0 are excluded.
        If ShowAll = False Then
            strSQL &= "(Flash.Release <> 0) AND "
        End If
        ' A non-empty Partial adds a title prefix match. This is the last condition, and it does
        ' not end with "AND ".
        If [Partial].Length <> 0 Then
            strSQL &= "(Flash.Title LIKE @Partial) "
            Dim paramPartial As New SqlParameter("@Partial", SqlDbType.NVarChar)
            ' The % wildcard makes this a starts-with match: "ab" becomes "ab%".
            paramPartial.Value = [Partial] & "%"
            comm.SelectCommand.Parameters.Add(paramPartial)
        Else
            ' Each optional condition ends with "AND ", so removing the last 4 characters drops
            ' the dangling "AND ". For example, "... (Flash.Release <> 0) AND " becomes "...
            ' (Flash.Release <> 0) ".
            strSQL = Left(strSQL, strSQL.Length - 4)
        End If

        ' The leading space keeps ORDER BY separate from the end of the WHERE clause in both
        ' branches above.
        strSQL &= " ORDER BY Flash.Title"
        comm.SelectCommand.CommandText = strSQL

        Dim result As New DataSet
        comm.Fill(result)
        conn.Close()
        Return result

    End Function
#End Region
End Class
End Namespace
