' Reads and writes jump page rows in SQL Server through stored procedures, and hands the results
' back as Transport.JumpPages objects, DataSets or open SqlDataReaders. Writes go through
' SaveJumpPages, which calls AddJumpPages when the object has no ID yet and UpdateJumpPages when
' it has one. SaveAllJumpPages runs SaveJumpPages once for each element of an array.
' GetJumpPagesOBJ builds its array from the DataSet that GetJumpPagesDS returns. Across calls the
' class keeps only the connection string given to the constructor, the ThrowErrors setting and the
' license held from construction.
Imports beldaVan.Core.RaiseError.RaiseError
Imports System.Data.SqlClient
Namespace Data
''' <summary>
''' Data access for jump pages. Every call opens its own connection from mConnection and runs one
''' stored procedure. Methods with a Catch block report failures through RaiseError or the exception
''' publisher and then return a failure value. Methods without one let exceptions reach the caller
''' whatever ThrowErrors says.
''' </summary>
<System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class JumpPagesDB
    Inherits beldaVan.Data.Base
#Region " Component Designer Generated Code "
    ''' <summary>
    ''' Holds the license granted in the constructor so that Dispose can release it. It is set back
    ''' to Nothing once released, so a second Dispose call skips it.
    ''' </summary>
    Private _license As System.ComponentModel.License = Nothing
    ''' <summary>
    ''' Releases the license only on an explicit dispose, when disposing is True. A call with False
    ''' leaves the license as it is.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not Me._license Is Nothing Then
                Me._license.Dispose()
                Me._license = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' The connection string goes to the base constructor. Every method below builds its own
    ''' SqlConnection from mConnection.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)

        ' LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        ' construction fails before any data method can run.
        Me._license = System.ComponentModel.LicenseManager.Validate(GetType(JumpPagesDB), Me)

    End Sub
#End Region
#Region " Delete Method "
    ''' <summary>
    ''' Returns True unless the Catch block runs. No row count is checked, so deleting an ID that
    ''' matches no row still returns True.
    ''' </summary>
    Public Function DeleteJumpPages(ByVal IDJumpPages As Integer) As Boolean
        Dim blnSuccess As Boolean = True
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim cmdDelete As New SqlCommand("lgk_DeleteJumpPages", conn)
            cmdDelete.CommandType = CommandType.StoredProcedure
            Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
            paramIDJumpPages.Value = IDJumpPages
            cmdDelete.Parameters.Add(paramIDJumpPages)
            conn.Open()
            ExecuteNonQueryAndClose(cmdDelete)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' This line is reached only if RaiseError returns normally. With ThrowErrors off, the
            ' exception is published and the caller gets False.
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

#End Region

#Region " Save All Jump Pages Method "

    ''' <summary>
    ''' Returns -1 when the array is Nothing. An empty array returns 0, because the loop from 0 to
    ''' -1 never runs. An element is counted when SaveJumpPages returns an ID above zero, and
    ''' successful updates do that as well as inserts. Example: three elements, a new one saved as
    ''' ID 40, an existing ID 7 updated, and a Nothing element, give 2.
    ''' </summary>
    Public Function SaveAllJumpPages(ByRef objJumpPages() As Transport.JumpPages) As Integer
        ' returns count of newly entered records

        If objJumpPages Is Nothing Then
            ' nothing came in, get outta here
            Return -1
        End If
        Dim newRecords As Integer = 0
        Dim jp As Transport.JumpPages

        Try
            Dim idx As Integer
            For idx = 0 To objJumpPages.Length - 1
                jp = objJumpPages(idx)
                ' increments new records if SaveJumpPages worked
                If SaveJumpPages(jp) > 0 Then
                    newRecords += 1
                End If
            Next
        Catch ex As Exception
            ' An exception that reaches here ends the loop early. If RaiseError returns, the count
            ' of elements saved before the failure is still returned.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        Return newRecords
    End Function
#End Region

#Region " Single Object Constructor "
    ''' <summary>
    ''' Returns Nothing when no row matches or when any step throws. Otherwise it returns an object
    ''' filled from the first row only.
    ''' </summary>
    Public Function GetSingleJumpPagesOBJ(ByVal IDJumpPages As Integer) As Transport.JumpPages
        Dim objJumpPages As Transport.JumpPages
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim cmdSelect As New SqlCommand("lgk_GetSingleJumpPages", conn)
            cmdSelect.CommandType = CommandType.StoredProcedure
            Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
            paramIDJumpPages.Value = IDJumpPages
            cmdSelect.Parameters.Add(paramIDJumpPages)
            conn.Open()
            ' CloseConnection ties the connection to the reader, so closing the reader in the
            ' Finally block closes the connection as well.
            Dim rdr As SqlDataReader = cmdSelect.ExecuteReader(CommandBehavior.CloseConnection)
            Try
            If Not rdr Is Nothing Then
                If rdr.Read() Then
                    objJumpPages = New Transport.JumpPages
                    ' CType throws an InvalidCastException on a DBNull value. A NULL in any of
                    ' these columns therefore goes to the outer Catch, and the method returns
                    ' Nothing instead of a partly filled object.
                    objJumpPages.IDJumpPages = CType(rdr("IDJumpPages"), Integer)
                    objJumpPages.CreatedByUsersID = CType(rdr("CreatedByUsersID"), Integer)
                    objJumpPages.CreatedDate = CType(rdr("CreatedDate"), Date)
                    objJumpPages.Title = CType(rdr("Title"), String)
                    objJumpPages.JumpKey = CType(rdr("JumpKey"), String)
                    objJumpPages.JumpPass = CType(rdr("JumpPass"), String)
                    objJumpPages.Description = CType(rdr("Description"), String)
                    objJumpPages.URL = CType(rdr("URL"), String)
                    objJumpPages.Internal = CType(rdr("Internal"), Boolean)
                    objJumpPages.TabID = CType(rdr("TabID"), Integer)
                    objJumpPages.ElementsID = CType(rdr("ElementsID"), Integer)
                    objJumpPages.jPortalID = CType(rdr("jPortalID"), Integer)
                    objJumpPages.AppendVars = CType(rdr("AppendVars"), String)
                    objJumpPages.jumpType = CType(rdr("jumpType"), Integer)
                    objJumpPages.jumpItemID = CType(rdr("jumpItemID"), Integer)
                    objJumpPages.PortalID = CType(rdr("PortalID"), Integer)
                    objJumpPages.Release = CType(rdr("Release"), Integer)
                    ' LastUpdated is read back here but never written from the object, because
                    ' AddJumpPages and UpdateJumpPages stamp it with Date.Today themselves.
                    objJumpPages.LastUpdated = CType(rdr("LastUpdated"), Date)
                    objJumpPages.AuthorizedRoles = CType(rdr("AuthorizedRoles"), String)
                End If
            End If
            Finally
            ' The Finally block closes the reader even when a column conversion throws partway
            ' through the mapping, so that failure does not leave the connection open.
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            End Try
            conn.Close()
        Catch ex As Exception
            ' Clears any object that was partly filled before the failure, so callers never get
            ' half a row.
            objJumpPages = Nothing
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
        End Try
        Return objJumpPages
    End Function
#End Region

#Region " Get Single Jump Pages as Dataset Method "
    ''' <summary>
    ''' Runs the same procedure as GetSingleJumpPagesOBJ but keeps the raw columns. Fill opens a
    ''' closed connection and closes it again itself, which is why this method never calls Open.
    ''' </summary>
    Public Function GetSingleJumpPagesDS(ByVal IDJumpPages As Integer) As DataSet
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim dadapter As New SqlDataAdapter("lgk_GetSingleJumpPages", conn)
            dadapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
            paramIDJumpPages.Value = IDJumpPages
            dadapter.SelectCommand.Parameters.Add(paramIDJumpPages)

            Dim ds As New DataSet
            dadapter.Fill(ds)
            conn.Close()
            Return ds
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' On failure this returns a DataSet holding one empty table named "blank". Callers
            ' that read Tables(0) then see zero rows instead of an index error.
            Dim ds As New DataSet
            ds.Tables.Add(New DataTable("blank"))
            Return ds
        End Try
    End Function
#End Region

#Region " Save Single Method "
    Public Function SaveJumpPages(ByRef objJumpPages As Transport.JumpPages) As Integer
        ' Evaluates whether objJumpPages has an IDJumpPages
        ' if no: calls AddJumpPages, and sets IDJumpPages
        ' if yes: calls UpdateJumpPages
        ' either way: returns IDJumpPages, or 0
        Dim intNewID As Integer = 0
        If objJumpPages Is Nothing Then
            Return intNewID
            ' exits Function
        End If
        Try
            ' A zero or negative ID counts as a new row. Example: with ID 0, if AddJumpPages
            ' returns 57, the object's ID becomes 57 and 57 is returned. If the add fails,
            ' AddJumpPages returns 0, the object's ID is set to 0 and 0 is returned.
            If objJumpPages.IDJumpPages <= 0 Then
                ' no IDJumpPages, so add and set IDJumpPages
                intNewID = AddJumpPages( _
                        objJumpPages.CreatedByUsersID, _
                        objJumpPages.CreatedDate, _
                        objJumpPages.Title, _
                        objJumpPages.JumpKey, _
                        objJumpPages.JumpPass, _
                        objJumpPages.Description, _
                        objJumpPages.URL, _
                        objJumpPages.Internal, _
                        objJumpPages.TabID, _
                        objJumpPages.ElementsID, _
                        objJumpPages.jPortalID, _
                        objJumpPages.AppendVars, _
                        objJumpPages.jumpType, _
                        objJumpPages.jumpItemID, _
                        objJumpPages.PortalID, _
                        objJumpPages.Release, _
                        objJumpPages.AuthorizedRoles)
                ' The parameter is ByRef, so the caller's variable sees the new ID whether
                ' JumpPages is a class or a structure.
                objJumpPages.IDJumpPages = intNewID
            Else
                ' has IDJumpPages, so Update
                If UpdateJumpPages(objJumpPages.IDJumpPages, _
                        objJumpPages.CreatedByUsersID, _
                        objJumpPages.CreatedDate, _
                        objJumpPages.Title, _
                        objJumpPages.JumpKey, _
                        objJumpPages.JumpPass, _
                        objJumpPages.Description, _
                        objJumpPages.URL, _
                        objJumpPages.Internal, _
                        objJumpPages.TabID, _
                        objJumpPages.ElementsID, _
                        objJumpPages.jPortalID, _
                        objJumpPages.AppendVars, _
                        objJumpPages.jumpType, _
                        objJumpPages.jumpItemID, _
                        objJumpPages.PortalID, _
                        objJumpPages.Release, _
                        objJumpPages.AuthorizedRoles) Then
                    ' update succeeded
                    intNewID = objJumpPages.IDJumpPages
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' Only exceptions raised here in SaveJumpPages reach this line. Add and Update catch
            ' their own errors and report them through their return values.
            Return 0
        End Try
        Return intNewID
    End Function
#End Region

#Region " Query Method (returns object array) "

    ''' <summary>
    ''' Returns Nothing both when no rows come back and on error, never an empty array.
    ''' GetJumpPagesDS has no Catch block, so its failures are handled by this method's Catch.
    ''' </summary>
    Public Function GetJumpPagesOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.JumpPages()

        Dim objJumpPagess() As Transport.JumpPages
        Try

            Dim ds As DataSet
            ds = GetJumpPagesDS(PortalID, ShowAll)
            Dim dv As New DataView(ds.Tables(0))

            Dim drv As DataRowView
            If dv.Count > 0 Then
                ' ReDim takes the upper bound, not the length. For example, 5 rows give indices 0
                ' to 4.
                ReDim objJumpPagess(dv.Count - 1)
                Dim i As Integer = 0
                For Each drv In dv
                    ' Each drv(...) value is an Object, converted implicitly to the matching
                    ' constructor parameter. The arguments are positional, so their order must
                    ' follow the constructor's parameter order, not the column names.
                    objJumpPagess(i) = New Transport.JumpPages( _
                    drv("IDJumpPages"), _
                    drv("CreatedByUsersID"), _
                    drv("CreatedDate"), _
                    drv("Title"), _
                    drv("JumpKey"), _
                    drv("JumpPass"), _
                    drv("Description"), _
                    drv("URL"), _
                    drv("Internal"), _
                    drv("TabID"), _
                    drv("ElementsID"), _
                    drv("jPortalID"), _
                    drv("AppendVars"), _
                    drv("jumpType"), _
                    drv("jumpItemID"), _
                    drv("PortalID"), _
                    drv("Release"), _
                    drv("LastUpdated"), _
                    drv("AuthorizedRoles"))
                    i = i + 1
                Next
                Return objJumpPagess
            Else
                Return Nothing
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try

    End Function
#End Region

#Region " Add Method "
    Public Function AddJumpPages(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal JumpKey As String, ByVal JumpPass As String, ByVal Description As String, ByVal URL As String, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal jPortalID As Integer, ByVal AppendVars As String, ByVal jumpType As Integer, ByVal jumpItemID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String) As Integer

        Dim intJumpPagesID As Integer

        Try

            Dim conn As New SqlConnection(mConnection)

            Dim cmdAdd As New SqlCommand("lgk_AddJumpPages", conn)
            cmdAdd.CommandType = CommandType.StoredProcedure

            ' The output parameter gets no input value. The procedure fills it, and it is read
            ' only after the command has run.
            Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
            paramIDJumpPages.Direction = ParameterDirection.Output
            cmdAdd.Parameters.Add(paramIDJumpPages)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            cmdAdd.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            cmdAdd.Parameters.Add(paramCreatedDate)

            ' The VarChar sizes declared here match those in UpdateJumpPages. A change to a column
            ' length has to be made in both methods and in the procedures.
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
            paramTitle.Value = Title
            cmdAdd.Parameters.Add(paramTitle)

            Dim paramJumpKey As New SqlParameter("@JumpKey", SqlDbType.VarChar, 50)
            paramJumpKey.Value = JumpKey
            cmdAdd.Parameters.Add(paramJumpKey)

            Dim paramJumpPass As New SqlParameter("@JumpPass", SqlDbType.VarChar, 50)
            paramJumpPass.Value = JumpPass
            cmdAdd.Parameters.Add(paramJumpPass)

            Dim paramDescription As New SqlParameter("@Description", SqlDbType.VarChar, 500)
            paramDescription.Value = Description
            cmdAdd.Parameters.Add(paramDescription)

            Dim paramURL As New SqlParameter("@URL", SqlDbType.VarChar, 400)
            paramURL.Value = URL
            cmdAdd.Parameters.Add(paramURL)

            Dim paramInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
            ' In VB, CInt(True) is -1, so Math.Abs turns True into 1 and leaves False as 0 for the
            ' Bit parameter.
            paramInternal.Value = Math.Abs(CInt(Internal))
            cmdAdd.Parameters.Add(paramInternal)

            Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
            paramTabID.Value = TabID
            cmdAdd.Parameters.Add(paramTabID)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            cmdAdd.Parameters.Add(paramElementsID)

            Dim paramjPortalID As New SqlParameter("@jPortalID", SqlDbType.Int, 4)
            paramjPortalID.Value = jPortalID
            cmdAdd.Parameters.Add(paramjPortalID)

            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
            paramAppendVars.Value = AppendVars
            cmdAdd.Parameters.Add(paramAppendVars)

            Dim paramjumpType As New SqlParameter("@jumpType", SqlDbType.Int, 4)
            paramjumpType.Value = jumpType
            cmdAdd.Parameters.Add(paramjumpType)

            Dim paramjumpItemID As New SqlParameter("@jumpItemID", SqlDbType.Int, 4)
            paramjumpItemID.Value = jumpItemID
            cmdAdd.Parameters.Add(paramjumpItemID)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            cmdAdd.Parameters.Add(paramPortalID)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            cmdAdd.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Date.Today carries no time of day, so LastUpdated records only the day of the add.
            ' Any LastUpdated value on the caller's object is never sent.
            paramLastUpdated.Value = Date.Today
            cmdAdd.Parameters.Add(paramLastUpdated)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            cmdAdd.Parameters.Add(paramAuthorizedRoles)

            conn.Open()
            ExecuteNonQueryAndClose(cmdAdd)

            ' CInt throws on a DBNull output value. That exception is caught below and turned into
            ' a return value of 0.
            intJumpPagesID = CInt(paramIDJumpPages.Value)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            intJumpPagesID = 0
        End Try

        Return intJumpPagesID
    End Function

#End Region

#Region " Update Method "
    ''' <summary>
    ''' Returns True unless the Catch block runs. No rows-affected count is checked, so an ID that
    ''' matches no row still returns True.
    ''' </summary>
    Public Function UpdateJumpPages(ByVal IDJumpPages As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal JumpKey As String, ByVal JumpPass As String, ByVal Description As String, ByVal URL As String, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal jPortalID As Integer, ByVal AppendVars As String, ByVal jumpType As Integer, ByVal jumpItemID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AuthorizedRoles As String) As Boolean
        Dim blnSuccess As Boolean = True
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim cmdUpdate As New SqlCommand("lgk_UpdateJumpPages", conn)
            cmdUpdate.CommandType = CommandType.StoredProcedure

            Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
            paramIDJumpPages.Value = IDJumpPages
            cmdUpdate.Parameters.Add(paramIDJumpPages)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            cmdUpdate.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            cmdUpdate.Parameters.Add(paramCreatedDate)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.VarChar, 150)
            paramTitle.Value = Title
            cmdUpdate.Parameters.Add(paramTitle)

            Dim paramJumpKey As New SqlParameter("@JumpKey", SqlDbType.VarChar, 50)
            paramJumpKey.Value = JumpKey
            cmdUpdate.Parameters.Add(paramJumpKey)

            Dim paramJumpPass As New SqlParameter("@JumpPass", SqlDbType.VarChar, 50)
            paramJumpPass.Value = JumpPass
            cmdUpdate.Parameters.Add(paramJumpPass)

            Dim paramDescription As New SqlParameter("@Description", SqlDbType.VarChar, 500)
            paramDescription.Value = Description
            cmdUpdate.Parameters.Add(paramDescription)

            Dim paramURL As New SqlParameter("@URL", SqlDbType.VarChar, 400)
            paramURL.Value = URL
            cmdUpdate.Parameters.Add(paramURL)

            Dim paramInternal As New SqlParameter("@Internal", SqlDbType.Bit, 1)
            ' Uses the same conversion as in AddJumpPages: True becomes 1 and False becomes 0.
            paramInternal.Value = Math.Abs(CInt(Internal))
            cmdUpdate.Parameters.Add(paramInternal)

            Dim paramTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
            paramTabID.Value = TabID
            cmdUpdate.Parameters.Add(paramTabID)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            cmdUpdate.Parameters.Add(paramElementsID)

            Dim paramjPortalID As New SqlParameter("@jPortalID", SqlDbType.Int, 4)
            paramjPortalID.Value = jPortalID
            cmdUpdate.Parameters.Add(paramjPortalID)

            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.VarChar, 150)
            paramAppendVars.Value = AppendVars
            cmdUpdate.Parameters.Add(paramAppendVars)

            Dim paramjumpType As New SqlParameter("@jumpType", SqlDbType.Int, 4)
            paramjumpType.Value = jumpType
            cmdUpdate.Parameters.Add(paramjumpType)

            Dim paramjumpItemID As New SqlParameter("@jumpItemID", SqlDbType.Int, 4)
            paramjumpItemID.Value = jumpItemID
            cmdUpdate.Parameters.Add(paramjumpItemID)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            cmdUpdate.Parameters.Add(paramPortalID)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            cmdUpdate.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Every update stamps LastUpdated with today's date at midnight, whatever the caller
            ' passes in.
            paramLastUpdated.Value = Date.Today
            cmdUpdate.Parameters.Add(paramLastUpdated)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.VarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            cmdUpdate.Parameters.Add(paramAuthorizedRoles)

            conn.Open()
            ExecuteNonQueryAndClose(cmdUpdate)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            End If
            ' As in DeleteJumpPages, this line is reached only if RaiseError returns.
            ' SaveJumpPages then leaves its result at 0.
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function
#End Region

#Region " Flip Release Method "
    ''' <summary>
    ''' No Catch block: connection and procedure errors reach the caller even with ThrowErrors off.
    ''' </summary>
    Public Function FlipJumpPagesRelease(ByVal IDJumpPages As Integer) As Integer

        Dim conn As New SqlConnection(mConnection)
        Dim cmdFlip As New SqlCommand("lgk_FlipJumpPagesRelease", conn)
        cmdFlip.CommandType = CommandType.StoredProcedure

        Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
        paramIDJumpPages.Value = IDJumpPages
        cmdFlip.Parameters.Add(paramIDJumpPages)

        Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        paramRelease.Direction = ParameterDirection.Output
        cmdFlip.Parameters.Add(paramRelease)

        conn.Open()
        ExecuteNonQueryAndClose(cmdFlip)
        ' The @Release output is read after the procedure runs. It is returned as the Object value
        ' converted implicitly to Integer, so the caller gets whatever Release value the procedure
        ' wrote.
        Return paramRelease.Value
    End Function
#End Region

#Region "  Get Jump Page Matches Function "
    ''' <summary>
    ''' No Catch block, so errors reach the caller. A PortalID of -1 is sent as given when none is
    ''' supplied.
    ''' </summary>
    Public Function GetJumpPageMatches(ByVal IDJumpPages As Integer, ByVal JumpKey As String, Optional ByVal PortalID As Integer = -1) As Boolean
        Dim conn As New SqlConnection(mConnection)
        Dim cmdGetJumpPageMatches As New SqlCommand("lgk_GetJumpPageMatches", conn)
        cmdGetJumpPageMatches.CommandType = CommandType.StoredProcedure
        Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
        paramIDJumpPages.Value = IDJumpPages
        cmdGetJumpPageMatches.Parameters.Add(paramIDJumpPages)
        Dim paramJumpKey As New SqlParameter("@JumpKey", SqlDbType.VarChar, 50)
        paramJumpKey.Value = JumpKey
        cmdGetJumpPageMatches.Parameters.Add(paramJumpKey)
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        cmdGetJumpPageMatches.Parameters.Add(paramPortalID)
        ' The output Bit parameter is declared without a size. Its value is read only after
        ' execution and converted implicitly to the Boolean return.
        Dim paramIsMatch As New SqlParameter("@IsMatch", SqlDbType.Bit)
        paramIsMatch.Direction = ParameterDirection.Output
        cmdGetJumpPageMatches.Parameters.Add(paramIsMatch)

        conn.Open()
        ExecuteNonQueryAndClose(cmdGetJumpPageMatches)

        Return paramIsMatch.Value
    End Function
#End Region

#Region " Copy Jump Pages Method "

    Public Function CopyJumpPages(ByVal IDJumpPages As Integer) As Integer
        Dim conn As New SqlConnection(mConnection)
        Dim cmdCopy As New SqlCommand("lgk_CopyJumpPages", conn)
        cmdCopy.CommandType = CommandType.StoredProcedure

        Dim paramOldIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
        paramOldIDJumpPages.Value = IDJumpPages
        cmdCopy.Parameters.Add(paramOldIDJumpPages)

        Dim paramNewIDJumpPages As New SqlParameter("@New_IDJumpPages", SqlDbType.Int, 4)
        paramNewIDJumpPages.Direction = ParameterDirection.Output
        cmdCopy.Parameters.Add(paramNewIDJumpPages)

        conn.Open()
        ExecuteNonQueryAndClose(cmdCopy)
        ' The Object value of the output parameter is converted implicitly to the Integer return.
        Return paramNewIDJumpPages.Value
    End Function

#End Region

#Region " SqlDataReader Method "
    ''' <summary>
    ''' The connection is opened here and not closed in this method, so closing the returned reader
    ''' is left to the caller. ShowAll is sent as 1 or 0 through the same Math.Abs conversion.
    ''' </summary>
    Public Function GetJumpPagesSR(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim cmdSelect As New SqlCommand("lgk_GetJumpPages", conn)
        cmdSelect.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        cmdSelect.Parameters.Add(paramPortalID)
        Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
        paramShowAll.Value = Math.Abs(CInt(ShowAll))
        cmdSelect.Parameters.Add(paramShowAll)
        conn.Open()
        Return ExecuteReaderOrClose(cmdSelect)
    End Function
#End Region

#Region " Query Method (returns datsaset) "
    ''' <summary>
    ''' Has no Catch block, so failures reach the caller, including GetJumpPagesOBJ's Catch. Fill
    ''' opens the connection and closes it again itself.
    ''' </summary>
    Public Function GetJumpPagesDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
        Dim conn As New SqlConnection(mConnection)
        Dim dadapter As New SqlDataAdapter("lgk_GetJumpPages", conn)
        dadapter.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        dadapter.SelectCommand.Parameters.Add(paramPortalID)
        Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
        paramShowAll.Value = Math.Abs(CInt(ShowAll))
        dadapter.SelectCommand.Parameters.Add(paramShowAll)
        Dim ds As New DataSet
        dadapter.Fill(ds)
        conn.Close()
        Return ds
    End Function
#End Region

#Region " Single Object Constructor (old) "
    ''' <summary>
    ''' Runs the same procedure as GetSingleJumpPagesOBJ and GetSingleJumpPagesDS, but returns the
    ''' reader unread. The caller must read and close it.
    ''' </summary>
    Public Function GetSingleJumpPages(ByVal IDJumpPages As Integer) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim cmdSelect As New SqlCommand("lgk_GetSingleJumpPages", conn)
        cmdSelect.CommandType = CommandType.StoredProcedure
        Dim paramIDJumpPages As New SqlParameter("@IDJumpPages", SqlDbType.Int, 4)
        paramIDJumpPages.Value = IDJumpPages
        cmdSelect.Parameters.Add(paramIDJumpPages)
        conn.Open()
        Return ExecuteReaderOrClose(cmdSelect)
    End Function
#End Region

#Region " Load JumpPage Method "
    ''' <summary>
    ''' When omitted, JumpPass is sent as an empty string and PortalID as -1, unchanged. The
    ''' returned reader is left for the caller to close.
    ''' </summary>
    Public Function LoadJumpPage(ByVal JumpKey As String, Optional ByVal JumpPass As String = "", Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Dim conn As New SqlConnection(mConnection)
        Dim cmdSelect As New SqlCommand("lgk_LoadJumpPage", conn)
        cmdSelect.CommandType = CommandType.StoredProcedure
        Dim paramJumpKey As New SqlParameter("@JumpKey", SqlDbType.VarChar, 50)
        paramJumpKey.Value = JumpKey
        cmdSelect.Parameters.Add(paramJumpKey)
        Dim paramJumpPass As New SqlParameter("@JumpPass", SqlDbType.VarChar, 50)
        paramJumpPass.Value = JumpPass
        cmdSelect.Parameters.Add(paramJumpPass)
        Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        paramPortalID.Value = PortalID
        cmdSelect.Parameters.Add(paramPortalID)
        conn.Open()
        Return ExecuteReaderOrClose(cmdSelect)
    End Function

#End Region

End Class
End Namespace
