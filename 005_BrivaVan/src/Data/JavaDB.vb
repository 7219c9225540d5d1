' Maps two kinds of record, applets and their AppParam rows, onto SQL Server stored procedures,
' and converts results into BrivaVan.Transport objects, DataSets or open readers. Each record type
' has the same family of calls. Add and Update send one parameter per field. Save chooses between
' them by ID, and SaveAll loops over Save. The DS methods fill a DataSet, the OBJ methods turn
' DataSet rows or reader rows into transport objects, and the SR and single-item methods hand back
' an open reader. Most methods catch their own exceptions, pass them to RaiseError or
' ExceptionManager.Publish, and return a fallback value such as 0, False or Nothing. A license is
' taken in the constructor and released in Dispose. GetAllApplet builds query text for list
' controls.
Option Strict On
Option Explicit On 

Imports System
Imports System.Web
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Xheo.Licensing

Namespace Data
''' <summary>
''' LicenseManager.Validate in the constructor consults the provider named here,
''' ExtendedLicenseProvider, when it checks this type.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class JavaDB
    Inherits beldaVan.Data.Base
    ''' <summary>
    ''' Declared Protected and Shadows, it hides any base member named Dispose and can be called
    ''' only from this class or a derived one. It does nothing unless disposing is True.
    ''' </summary>
    Protected Shadows Sub Dispose(ByVal disposing As Boolean)
        If disposing Then

            ' Release the license
            If Not (_license Is Nothing) Then
                _license.Dispose()
                ' Clearing the field makes a second call skip the block, so the license is
                ' disposed at most once.
                _license = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Holds the license issued by LicenseManager.Validate in the constructor for the object's
    ''' lifetime, until Dispose releases it.
    ''' </summary>
    Private _license As License = Nothing

    ''' <summary>
    ''' The connection string goes to the base constructor first; it supplies the mConnection that
    ''' every data method here opens. LicenseManager.Validate throws a LicenseException when no
    ''' valid license is granted, so construction fails rather than yielding an unlicensed instance.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)


        ' Get a license for this class
        _license = LicenseManager.Validate(GetType(JavaDB), Me)

    End Sub

#Region "Applet"

''' <summary>
''' Runs lgk_DeleteApplet for one ID. Returns True unless an exception is caught. The affected-row
''' count is not examined, so an ID that matches no row still gives True.
''' </summary>
Public Function DeleteApplet(ByVal IDApplet As Integer) As Boolean
    Dim retval As Boolean
    retval = True

    Try
        ' Each call builds its own connection from mConnection; no connection is kept between
        ' calls.
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_DeleteApplet", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        idParamId.Value = IDApplet
        objCommand.Parameters.Add(idParamId)

        objConnection.Open()
        ' The base helper receives a command whose connection was already opened on the line
        ' before. Its return value is discarded.
        ExecuteNonQueryAndClose(objCommand)

    Catch ex As Exception
        ' Error pattern used throughout this class: with ThrowErrors set, the exception goes to
        ' RaiseError, otherwise it is published through the Exception Management block. Whenever
        ' control comes back here, the method returns its failure value.
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = False
    End Try
    Return retval
End Function

''' <summary>
''' Saves each applet through SaveApplet and counts those that come back with a positive ID. A
''' Nothing array returns -1 and an empty array returns 0. Example: three items, a new one that
''' receives ID 17, an existing one updated without error, and a Nothing element for which
''' SaveApplet returns 0, give a result of 2.
''' </summary>
Public Function SaveAllApplet(ByRef objApplet() as BrivaVan.Transport.Applet) As Integer
    If objApplet Is Nothing Then
        Return -1
    Else
        Dim retval As Integer
            retval = 0
            Dim s As BrivaVan.Transport.Applet
            Try
                ' SaveApplet sets the ID on each object it inserts, so new items in the caller's
                ' array carry their database IDs afterwards. Any exception that escapes SaveApplet
                ' ends the loop, and the count reached so far is returned.
                For Each s In objApplet
                    If SaveApplet(s) > 0 Then retval += 1
                Next
        Catch ex As Exception
            If Me.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return retval
    End If
End Function

''' <summary>
''' Runs lgk_GetSingleApplet and copies the first row into a new Applet; any further rows are
''' ignored. Returns Nothing when no row matches or on any error, including a NULL column, because
''' converting DBNull with CInt, CStr, CDate or CBool throws.
''' </summary>
Public Function GetSingleAppletOBJ(ByVal IDApplet As Integer) As BrivaVan.Transport.Applet
    Dim objApplet As BrivaVan.Transport.Applet = Nothing
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_GetSingleApplet", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        idParamId.Value = IDApplet
        objCommand.Parameters.Add(idParamId)

        objConnection.Open()
        ' CloseConnection ties the connection to the reader, so closing the reader in Finally also
        ' closes the connection.
        Dim dr As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Try
        If Not dr Is Nothing Then
            ' The object is created only when a row exists, which is how a missing ID turns into a
            ' Nothing result.
            If dr.Read Then
                objApplet = New BrivaVan.Transport.Applet
                objApplet.IDApplet = CInt(dr("IDApplet"))
                objApplet.CreatedByUsersID = CInt(dr("CreatedByUsersID"))
                objApplet.CreatedDate = CDate(dr("CreatedDate"))
                objApplet.Title = CStr(dr("Title"))
                objApplet.Code = CStr(dr("Code"))
                objApplet.Codebase = CStr(dr("Codebase"))
                objApplet.Archive = CStr(dr("Archive"))
                objApplet.AltText = CStr(dr("AltText"))
                objApplet.Align = CInt(dr("Align"))
                objApplet.aHeight = CStr(dr("aHeight"))
                objApplet.aWidth = CStr(dr("aWidth"))
                objApplet.hSpace = CInt(dr("hSpace"))
                objApplet.vSpace = CInt(dr("vSpace"))
                objApplet.MayScript = CBool(dr("MayScript"))
                objApplet.aName = CStr(dr("aName"))
                objApplet.PortalID = CInt(dr("PortalID"))
                objApplet.Release = CInt(dr("Release"))
                objApplet.LastUpdated = CDate(dr("LastUpdated"))
                objApplet.JavaTypeID = CInt(dr("JavaTypeID"))
                objApplet.SuggestedFlag = CInt(dr("SuggestedFlag"))
            End If
        End If
        Finally
        If Not dr Is Nothing Then dr.Close()
        End Try
    Catch ex As Exception
        ' Discards any partly filled object, so a failure part-way through the row never returns a
        ' half-populated applet.
        objApplet = Nothing
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
    End Try
    Return objApplet
End Function

''' <summary>
''' Returns the raw lgk_GetSingleApplet result as a DataSet. On error it returns a DataSet holding
''' one empty table named "blank", so callers that index Tables(0) still find a table.
''' </summary>
Public Function GetSingleAppletDS(ByVal IDApplet As Integer) As DataSet
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlDataAdapter("lgk_GetSingleApplet", objConnection)
        objCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim idParamID As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        idParamID.Value = IDApplet
        objCommand.SelectCommand.Parameters.Add(idParamID)

        Dim ds As New DataSet
        objCommand.Fill(ds)
        ' Fill opens a closed connection itself and closes it again when done, so this Close only
        ' covers the case where the connection was left open.
        objConnection.Close()

        Return ds
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        Dim ds As New DataSet
        ds.Tables.Add(New DataTable("blank"))
        Return ds
    End Try
End Function

''' <summary>
''' Inserts or updates depending on IDApplet; zero or a negative value means new. Returns the
''' applet's ID on success, and 0 on failure or when objApplet is Nothing. Example: with IDApplet 0,
''' AddApplet returns 42, the object's IDApplet becomes 42 and the result is 42. With IDApplet 42
''' and UpdateApplet returning False, the result is 0 and the ID stays 42.
''' </summary>
Public Function SaveApplet(ByRef objApplet As BrivaVan.Transport.Applet) As Integer
    Dim objParamId As Integer
    objParamId = 0
    If objApplet Is Nothing Then
        Return objParamId
    Else
        Try
            If objApplet.IDApplet <= 0 Then
                objParamId = AddApplet(objApplet.CreatedByUsersID, objApplet.CreatedDate, objApplet.Title, objApplet.Code, objApplet.Codebase, objApplet.Archive, objApplet.AltText, objApplet.Align, objApplet.aHeight, objApplet.aWidth, objApplet.hSpace, objApplet.vSpace, objApplet.MayScript, objApplet.aName, objApplet.PortalID, objApplet.Release, objApplet.JavaTypeID, objApplet.SuggestedFlag)
                ' The ID is written back even when AddApplet returns 0 on failure, which leaves
                ' the object marked as new for a later Save.
                objApplet.IDApplet = objParamId
            Else
                ' The object's LastUpdated is not passed on; AddApplet and UpdateApplet set that
                ' value themselves.
                If UpdateApplet(objApplet.IDApplet, objApplet.CreatedByUsersID, objApplet.CreatedDate, objApplet.Title, objApplet.Code, objApplet.Codebase, objApplet.Archive, objApplet.AltText, objApplet.Align, objApplet.aHeight, objApplet.aWidth, objApplet.hSpace, objApplet.vSpace, objApplet.MayScript, objApplet.aName, objApplet.PortalID, objApplet.Release, objApplet.JavaTypeID, objApplet.SuggestedFlag) Then objParamId = objApplet.IDApplet
            End If
        Catch ex As Exception
            If Me.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objParamId = 0
        End Try
        Return objParamId
    End If
End Function

''' <summary>
''' Builds an Applet array from GetAppletDS, one element per row in table order. Returns Nothing,
''' not an empty array, when there are no rows or an error occurs, so callers must test for Nothing
''' before looping.
''' </summary>
Public Function GetAppletOBJ(Optional ByVal PortalID As Integer = -1) As BrivaVan.Transport.Applet()
    Try
        Dim ds As DataSet = GetAppletDS(PortalID)
        Dim objView As New DataView(ds.Tables(0))
        If objView.Count > 0 Then
            ' A VB array declaration gives the upper index, so Count - 1 yields exactly Count
            ' elements; five rows make indexes 0 to 4.
            Dim objApplet(objView.Count() - 1) As BrivaVan.Transport.Applet
            Dim x As Integer = 0
            Dim row As DataRowView
            For Each row In objView
                ' The arguments must follow the Applet constructor's parameter order. A NULL in
                ' any column makes its conversion throw, and the Catch then discards the whole
                ' array.
                objApplet(x) = New BrivaVan.Transport.Applet(CInt(row("IDApplet")), CInt(row("CreatedByUsersID")), CDate(row("CreatedDate")), CStr(row("Title")), CStr(row("Code")), CStr(row("Codebase")), CStr(row("Archive")), CStr(row("AltText")), CInt(row("Align")), CStr(row("aHeight")), CStr(row("aWidth")), CInt(row("hSpace")), CInt(row("vSpace")), CBool(row("MayScript")), CStr(row("aName")), CInt(row("PortalID")), CInt(row("Release")), CDate(row("LastUpdated")), CInt(row("JavaTypeID")), CInt(row("SuggestedFlag")))
                x += 1
            Next
            Return objApplet
        Else
            Return Nothing
        End If
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        Return Nothing
    End Try
End Function

Public Function AddApplet(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Code As String, ByVal Codebase As String, ByVal Archive As String, ByVal AltText As String, ByVal Align As Integer, ByVal aHeight As String, ByVal aWidth As String, ByVal hSpace As Integer, ByVal vSpace As Integer, ByVal MayScript As Boolean, ByVal aName As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal JavaTypeID As Integer, ByVal SuggestedFlag As Integer) As Integer
    Dim objParamId As Integer


    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_AddApplet", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        ' As an output parameter, @IDApplet sends no value in; the procedure fills it, and it is
        ' read only after execution.
        idParamId.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(idParamId)

        Dim parmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
        parmCreatedByUsersID.Value = CreatedByUsersID
        objCommand.Parameters.Add(parmCreatedByUsersID)

        Dim parmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
        parmCreatedDate.Value = CreatedDate
        objCommand.Parameters.Add(parmCreatedDate)

        Dim parmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
        parmTitle.Value = Title
        objCommand.Parameters.Add(parmTitle)

        Dim parmCode As New SqlParameter("@Code", SqlDbType.NVarChar, 100)
        parmCode.Value = Code
        objCommand.Parameters.Add(parmCode)

        Dim parmCodebase As New SqlParameter("@Codebase", SqlDbType.NVarChar, 200)
        parmCodebase.Value = Codebase
        objCommand.Parameters.Add(parmCodebase)

        Dim parmArchive As New SqlParameter("@Archive", SqlDbType.NVarChar, 100)
        parmArchive.Value = Archive
        objCommand.Parameters.Add(parmArchive)

        Dim parmAltText As New SqlParameter("@AltText", SqlDbType.NVarChar, 200)
        parmAltText.Value = AltText
        objCommand.Parameters.Add(parmAltText)

        Dim parmAlign As New SqlParameter("@Align", SqlDbType.Int, 4)
        parmAlign.Value = Align
        objCommand.Parameters.Add(parmAlign)

        ' Height and width travel as text, not numbers; a value such as "100%" uses all 4
        ' characters of the declared size.
        Dim parmaHeight As New SqlParameter("@aHeight", SqlDbType.NVarChar, 4)
        parmaHeight.Value = aHeight
        objCommand.Parameters.Add(parmaHeight)

        Dim parmaWidth As New SqlParameter("@aWidth", SqlDbType.NVarChar, 4)
        parmaWidth.Value = aWidth
        objCommand.Parameters.Add(parmaWidth)

        Dim parmhSpace As New SqlParameter("@hSpace", SqlDbType.Int, 4)
        parmhSpace.Value = hSpace
        objCommand.Parameters.Add(parmhSpace)

        Dim parmvSpace As New SqlParameter("@vSpace", SqlDbType.Int, 4)
        parmvSpace.Value = vSpace
        objCommand.Parameters.Add(parmvSpace)

        Dim parmMayScript As New SqlParameter("@MayScript", SqlDbType.Bit, 1)
        ' CType of a Boolean to Integer gives -1 for True and 0 for False in VB, so Math.Abs sends
        ' 1 for True and 0 for False to the Bit column.
        parmMayScript.Value = Math.Abs(CType(MayScript, Integer))
        objCommand.Parameters.Add(parmMayScript)

        Dim parmaName As New SqlParameter("@aName", SqlDbType.NVarChar, 50)
        parmaName.Value = aName
        objCommand.Parameters.Add(parmaName)

        Dim parmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        parmPortalID.Value = PortalID
        objCommand.Parameters.Add(parmPortalID)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Value = Release
        objCommand.Parameters.Add(parmRelease)

        Dim parmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        ' Date.Today holds the date with a midnight time, so an applet records only the day it
        ' changed. AppParam rows use Now instead.
        parmLastUpdated.Value = Date.Today
        objCommand.Parameters.Add(parmLastUpdated)

        Dim parmJavaTypeID As New SqlParameter("@JavaTypeID", SqlDbType.Int, 4)
        parmJavaTypeID.Value = JavaTypeID
        objCommand.Parameters.Add(parmJavaTypeID)

        Dim parmSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
        parmSuggestedFlag.Value = SuggestedFlag
        objCommand.Parameters.Add(parmSuggestedFlag)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        ' Read only after execution. If the output comes back DBNull, CInt throws and the Catch
        ' makes the result 0.
        objParamId = CInt(idParamId.Value)

    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        ' 0 is the failure value that SaveApplet copies onto the object and that SaveAllApplet
        ' leaves out of its count.
        objParamId = 0
    End Try

    Return objParamId
End Function

''' <summary>
''' Takes the same fields as AddApplet plus the existing ID, sent as an input to lgk_UpdateApplet.
''' Returns True unless an exception is caught; an ID that matches no row still gives True.
''' </summary>
Public Function UpdateApplet(ByVal IDApplet As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal Code As String, ByVal Codebase As String, ByVal Archive As String, ByVal AltText As String, ByVal Align As Integer, ByVal aHeight As String, ByVal aWidth As String, ByVal hSpace As Integer, ByVal vSpace As Integer, ByVal MayScript As Boolean, ByVal aName As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal JavaTypeID As Integer, ByVal SuggestedFlag As Integer) As Boolean
    Dim retval As Boolean
    retval = True
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_UpdateApplet", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        idParamId.Value = IDApplet
        objCommand.Parameters.Add(idParamId)

        Dim parmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
        parmCreatedByUsersID.Value = CreatedByUsersID
        objCommand.Parameters.Add(parmCreatedByUsersID)

        Dim parmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
        parmCreatedDate.Value = CreatedDate
        objCommand.Parameters.Add(parmCreatedDate)

        Dim parmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
        parmTitle.Value = Title
        objCommand.Parameters.Add(parmTitle)

        Dim parmCode As New SqlParameter("@Code", SqlDbType.NVarChar, 100)
        parmCode.Value = Code
        objCommand.Parameters.Add(parmCode)

        Dim parmCodebase As New SqlParameter("@Codebase", SqlDbType.NVarChar, 200)
        parmCodebase.Value = Codebase
        objCommand.Parameters.Add(parmCodebase)

        Dim parmArchive As New SqlParameter("@Archive", SqlDbType.NVarChar, 100)
        parmArchive.Value = Archive
        objCommand.Parameters.Add(parmArchive)

        Dim parmAltText As New SqlParameter("@AltText", SqlDbType.NVarChar, 200)
        parmAltText.Value = AltText
        objCommand.Parameters.Add(parmAltText)

        Dim parmAlign As New SqlParameter("@Align", SqlDbType.Int, 4)
        parmAlign.Value = Align
        objCommand.Parameters.Add(parmAlign)

        Dim parmaHeight As New SqlParameter("@aHeight", SqlDbType.NVarChar, 4)
        parmaHeight.Value = aHeight
        objCommand.Parameters.Add(parmaHeight)

        Dim parmaWidth As New SqlParameter("@aWidth", SqlDbType.NVarChar, 4)
        parmaWidth.Value = aWidth
        objCommand.Parameters.Add(parmaWidth)

        Dim parmhSpace As New SqlParameter("@hSpace", SqlDbType.Int, 4)
        parmhSpace.Value = hSpace
        objCommand.Parameters.Add(parmhSpace)

        Dim parmvSpace As New SqlParameter("@vSpace", SqlDbType.Int, 4)
        parmvSpace.Value = vSpace
        objCommand.Parameters.Add(parmvSpace)

        Dim parmMayScript As New SqlParameter("@MayScript", SqlDbType.Bit, 1)
        parmMayScript.Value = Math.Abs(CType(MayScript, Integer))
        objCommand.Parameters.Add(parmMayScript)

        Dim parmaName As New SqlParameter("@aName", SqlDbType.NVarChar, 50)
        parmaName.Value = aName
        objCommand.Parameters.Add(parmaName)

        Dim parmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        parmPortalID.Value = PortalID
        objCommand.Parameters.Add(parmPortalID)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Value = Release
        objCommand.Parameters.Add(parmRelease)

        Dim parmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        ' LastUpdated is set to today's date on every update, whatever value the caller's object
        ' holds.
        parmLastUpdated.Value = Date.Today
        objCommand.Parameters.Add(parmLastUpdated)

        Dim parmJavaTypeID As New SqlParameter("@JavaTypeID", SqlDbType.Int, 4)
        parmJavaTypeID.Value = JavaTypeID
        objCommand.Parameters.Add(parmJavaTypeID)

        Dim parmSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
        parmSuggestedFlag.Value = SuggestedFlag
        objCommand.Parameters.Add(parmSuggestedFlag)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        ' SaveApplet reads False as failure and returns 0 in place of the ID.
        retval = False
    End Try

    Return retval
End Function

''' <summary>
''' Calls lgk_FlipAppletRelease and returns the Release value that the procedure reports through its
''' output parameter. A caught failure also returns 0, so that result alone does not separate a
''' failure from a Release of 0.
''' </summary>
Public Function FlipAppletRelease(ByVal IDApplet As Integer) As Integer
    Dim retval As Integer
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_FlipAppletRelease", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim parmIDApplet As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        parmIDApplet.Value = IDApplet
        objCommand.Parameters.Add(parmIDApplet)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(parmRelease)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        retval = CInt(parmRelease.Value)
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = 0
    End Try

    Return retval
End Function

Public Function CopyApplet(ByVal IDApplet As Integer) As Integer
    Dim retval As Integer
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_CopyApplet", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim parmIDApplet As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        parmIDApplet.Value = IDApplet
        objCommand.Parameters.Add(parmIDApplet)

        Dim parmNewIDApplet As New SqlParameter("@New_IDApplet", SqlDbType.Int, 4)
        parmNewIDApplet.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(parmNewIDApplet)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        retval = CInt(parmNewIDApplet.Value)
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = 0
    End Try

    Return retval
End Function

''' <summary>
''' Returns an open SqlDataReader over lgk_GetApplet for the given PortalID, which defaults to -1
''' and is passed on unchanged. There is no Catch here, so exceptions reach the caller, and the
''' caller must close the reader it receives.
''' </summary>
Public Function GetAppletSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlCommand("lgk_GetApplet", objConnection)
    objCommand.CommandType = CommandType.StoredProcedure

    Dim parmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
    parmPortalID.Value = PortalID
    objCommand.Parameters.Add(parmPortalID)

    objConnection.Open()
    Return ExecuteReaderOrClose(objCommand)
End Function

''' <summary>
''' Runs the same procedure as GetAppletSR but buffers the rows into a DataSet. It has no Catch, so
''' when GetAppletOBJ calls it, GetAppletOBJ's handler covers its errors.
''' </summary>
Public Function GetAppletDS(Optional ByVal PortalID As Integer = -1) As DataSet
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlDataAdapter("lgk_GetApplet", objConnection)
    objCommand.SelectCommand.CommandType = CommandType.StoredProcedure

    Dim parmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
    parmPortalID.Value = PortalID
    objCommand.SelectCommand.Parameters.Add(parmPortalID)

    Dim ds As New DataSet
    objCommand.Fill(ds)
    objConnection.Close()

    Return ds
End Function

''' <summary>
''' Reader form of the single-applet lookup that GetSingleAppletOBJ and GetSingleAppletDS also run.
''' The caller must close the returned reader.
''' </summary>
Public Function GetSingleApplet(ByVal IDApplet As Integer) As SqlDataReader
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlCommand("lgk_GetSingleApplet", objConnection)
    objCommand.CommandType = CommandType.StoredProcedure

    Dim parmIDApplet As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
    parmIDApplet.Value = IDApplet
    objCommand.Parameters.Add(parmIDApplet)

    objConnection.Open()
    Return ExecuteReaderOrClose(objCommand)
End Function

#End Region
#Region "AppParam"

''' <summary>
''' Same pattern as DeleteApplet, for one AppParam row through lgk_DeleteAppParam: True unless an
''' exception is caught.
''' </summary>
Public Function DeleteAppParam(ByVal IDAppParam As Integer) As Boolean
    Dim retval As Boolean
    retval = True

    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_DeleteAppParam", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        idParamId.Value = IDAppParam
        objCommand.Parameters.Add(idParamId)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = False
    End Try
    Return retval
End Function

''' <summary>
''' Counts the same way as SaveAllApplet: -1 for a Nothing array, otherwise the number of items that
''' SaveAppParam returns with a positive ID. New items receive their IDs in place.
''' </summary>
Public Function SaveAllAppParam(ByRef objAppParam() as BrivaVan.Transport.AppParam) As Integer
    If objAppParam Is Nothing Then
        Return -1
    Else
        Dim retval As Integer
            retval = 0
            Dim s As BrivaVan.Transport.AppParam
            Try
                For Each s In objAppParam
                    If SaveAppParam(s) > 0 Then retval += 1
                Next
        Catch ex As Exception
            If Me.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return retval
    End If
End Function

''' <summary>
''' Reads the first row of lgk_GetSingleAppParam into a new AppParam. Returns Nothing when no row
''' matches or on error, including a NULL column.
''' </summary>
Public Function GetSingleAppParamOBJ(ByVal IDAppParam As Integer) As BrivaVan.Transport.AppParam
    Dim objAppParam As BrivaVan.Transport.AppParam = Nothing
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_GetSingleAppParam", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        idParamId.Value = IDAppParam
        objCommand.Parameters.Add(idParamId)

        objConnection.Open()
        ' Because of CloseConnection, closing the reader in the Finally block also closes the
        ' connection.
        Dim dr As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
        Try
        If Not dr Is Nothing Then
            If dr.Read Then
                objAppParam = New BrivaVan.Transport.AppParam
                objAppParam.IDAppParam = CInt(dr("IDAppParam"))
                objAppParam.AppletID = CInt(dr("AppletID"))
                objAppParam.pName = CStr(dr("pName"))
                objAppParam.pValue = CStr(dr("pValue"))
                objAppParam.Release = CInt(dr("Release"))
                objAppParam.LastUpdated = CDate(dr("LastUpdated"))
            End If
        End If
        Finally
        If Not dr Is Nothing Then dr.Close()
        End Try
    Catch ex As Exception
        ' Discards a partly filled object so that a failure always yields Nothing.
        objAppParam = Nothing
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
    End Try
    Return objAppParam
End Function

''' <summary>
''' On error it returns a DataSet with one empty table named "blank", so Tables(0) is still there
''' for callers.
''' </summary>
Public Function GetSingleAppParamDS(ByVal IDAppParam As Integer) As DataSet
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlDataAdapter("lgk_GetSingleAppParam", objConnection)
        objCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim idParamID As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        idParamID.Value = IDAppParam
        objCommand.SelectCommand.Parameters.Add(idParamID)

        Dim ds As New DataSet
        objCommand.Fill(ds)
        objConnection.Close()

        Return ds
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        Dim ds As New DataSet
        ds.Tables.Add(New DataTable("blank"))
        Return ds
    End Try
End Function

''' <summary>
''' Same insert-or-update rule as SaveApplet, keyed on IDAppParam &lt;= 0. Returns the ID or 0, and
''' writes a new ID back onto the object even when it is 0.
''' </summary>
Public Function SaveAppParam(ByRef objAppParam As BrivaVan.Transport.AppParam) As Integer
    Dim objParamId As Integer
    objParamId = 0
    If objAppParam Is Nothing Then
        Return objParamId
    Else
        Try
            If objAppParam.IDAppParam <= 0 Then
                ' The object's LastUpdated is not passed; AddAppParam and UpdateAppParam set it to
                ' Now.
                objParamId = AddAppParam(objAppParam.AppletID, objAppParam.pName, objAppParam.pValue, objAppParam.Release)
                objAppParam.IDAppParam = objParamId
            Else
                If UpdateAppParam(objAppParam.IDAppParam, objAppParam.AppletID, objAppParam.pName, objAppParam.pValue, objAppParam.Release) Then objParamId = objAppParam.IDAppParam
            End If
        Catch ex As Exception
            If Me.ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objParamId = 0
        End Try
        Return objParamId
    End If
End Function

''' <summary>
''' Converts the parameter rows of one AppletID into an AppParam array. Returns Nothing when the
''' applet has no rows or on error, never an empty array.
''' </summary>
Public Function GetAppParamOBJ(ByVal AppletID As Integer) As BrivaVan.Transport.AppParam()
    Try
        Dim ds As DataSet = GetAppParamDS(AppletID)
        Dim objView As New DataView(ds.Tables(0))
        If objView.Count > 0 Then
            Dim objAppParam(objView.Count() - 1) As BrivaVan.Transport.AppParam
            Dim x As Integer = 0
            Dim row As DataRowView
            For Each row In objView
                ' The arguments must follow the AppParam constructor's order. A NULL pValue or
                ' other NULL column makes the conversion throw, and the whole result becomes
                ' Nothing.
                objAppParam(x) = New BrivaVan.Transport.AppParam(CInt(row("IDAppParam")), CInt(row("AppletID")), CStr(row("pName")), CStr(row("pValue")), CInt(row("Release")), CDate(row("LastUpdated")))
                x += 1
            Next
            Return objAppParam
        Else
            Return Nothing
        End If
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        Return Nothing
    End Try
End Function

Public Function AddAppParam(ByVal AppletID As Integer, ByVal pName As String, ByVal pValue As String, ByVal Release As Integer) As Integer
    Dim objParamId As Integer


    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_AddAppParam", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        idParamId.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(idParamId)

        Dim parmAppletID As New SqlParameter("@AppletID", SqlDbType.Int, 4)
        parmAppletID.Value = AppletID
        objCommand.Parameters.Add(parmAppletID)

        Dim parmpName As New SqlParameter("@pName", SqlDbType.NVarChar, 50)
        parmpName.Value = pName
        objCommand.Parameters.Add(parmpName)

        ' The size 1073741823 is 2^30 - 1, the largest character length of SQL Server ntext, so
        ' pValue is not held to a short length as pName is at 50.
        Dim parmpValue As New SqlParameter("@pValue", SqlDbType.NVarChar, 1073741823)
        parmpValue.Value = pValue
        objCommand.Parameters.Add(parmpValue)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Value = Release
        objCommand.Parameters.Add(parmRelease)

        Dim parmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        ' Now includes the time of day, unlike the Date.Today used for applets.
        parmLastUpdated.Value = Now
        objCommand.Parameters.Add(parmLastUpdated)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        ' Read only after execution; a DBNull output makes CInt throw, and the result becomes 0.
        objParamId = CInt(idParamId.Value)

    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        objParamId = 0
    End Try

    Return objParamId
End Function

''' <summary>
''' Updates one row through lgk_UpdateAppParam and stamps LastUpdated with Now. Returns True unless
''' an exception is caught.
''' </summary>
Public Function UpdateAppParam(ByVal IDAppParam As Integer, ByVal AppletID As Integer, ByVal pName As String, ByVal pValue As String, ByVal Release As Integer) As Boolean
    Dim retval As Boolean
    retval = True
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_UpdateAppParam", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim idParamId As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        idParamId.Value = IDAppParam
        objCommand.Parameters.Add(idParamId)

        Dim parmAppletID As New SqlParameter("@AppletID", SqlDbType.Int, 4)
        parmAppletID.Value = AppletID
        objCommand.Parameters.Add(parmAppletID)

        Dim parmpName As New SqlParameter("@pName", SqlDbType.NVarChar, 50)
        parmpName.Value = pName
        objCommand.Parameters.Add(parmpName)

        Dim parmpValue As New SqlParameter("@pValue", SqlDbType.NVarChar, 1073741823)
        parmpValue.Value = pValue
        objCommand.Parameters.Add(parmpValue)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Value = Release
        objCommand.Parameters.Add(parmRelease)

        Dim parmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parmLastUpdated.Value = Now
        objCommand.Parameters.Add(parmLastUpdated)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = False
    End Try

    Return retval
End Function

''' <summary>
''' Returns the Release value that lgk_FlipAppParamRelease reports in its output parameter. A caught
''' failure also returns 0.
''' </summary>
Public Function FlipAppParamRelease(ByVal IDAppParam As Integer) As Integer
    Dim retval As Integer
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_FlipAppParamRelease", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim parmIDAppParam As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        parmIDAppParam.Value = IDAppParam
        objCommand.Parameters.Add(parmIDAppParam)

        Dim parmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
        parmRelease.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(parmRelease)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        retval = CInt(parmRelease.Value)
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = 0
    End Try

    Return retval
End Function

Public Function CopyAppParam(ByVal IDAppParam As Integer) As Integer
    Dim retval As Integer
    Try
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_CopyAppParam", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim parmIDAppParam As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
        parmIDAppParam.Value = IDAppParam
        objCommand.Parameters.Add(parmIDAppParam)

        Dim parmNewIDAppParam As New SqlParameter("@New_IDAppParam", SqlDbType.Int, 4)
        parmNewIDAppParam.Direction = ParameterDirection.Output
        objCommand.Parameters.Add(parmNewIDAppParam)

        objConnection.Open()
        ExecuteNonQueryAndClose(objCommand)

        retval = CInt(parmNewIDAppParam.Value)
    Catch ex As Exception
        If Me.ThrowErrors Then
            RaiseError(Me, ex)
        Else
            ExceptionManager.Publish(ex)
        End If
        retval = 0
    End Try

    Return retval
End Function

''' <summary>
''' Returns an open reader over lgk_GetAppParam rows for one AppletID. The caller must close it, and
''' exceptions go to the caller.
''' </summary>
Public Function GetAppParamSR(ByVal AppletID As Integer) As SqlDataReader
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlCommand("lgk_GetAppParam", objConnection)
    objCommand.CommandType = CommandType.StoredProcedure

    Dim parmAppletID As New SqlParameter("@AppletID", SqlDbType.Int, 4)
    parmAppletID.Value = AppletID
    objCommand.Parameters.Add(parmAppletID)

    objConnection.Open()
    Return ExecuteReaderOrClose(objCommand)
End Function

''' <summary>
''' DataSet form that GetAppParamOBJ converts into objects. It has no Catch of its own.
''' </summary>
Public Function GetAppParamDS(ByVal AppletID As Integer) As DataSet
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlDataAdapter("lgk_GetAppParam", objConnection)
    objCommand.SelectCommand.CommandType = CommandType.StoredProcedure

    Dim parmAppletID As New SqlParameter("@AppletID", SqlDbType.Int, 4)
    parmAppletID.Value = AppletID
    objCommand.SelectCommand.Parameters.Add(parmAppletID)

    Dim ds As New DataSet
    objCommand.Fill(ds)
    objConnection.Close()

    Return ds
End Function

''' <summary>
''' Returns an open reader for a single AppParam by ID; the caller must close it.
''' </summary>
Public Function GetSingleAppParam(ByVal IDAppParam As Integer) As SqlDataReader
    Dim objConnection As New SqlConnection(mConnection)
    Dim objCommand As New SqlCommand("lgk_GetSingleAppParam", objConnection)
    objCommand.CommandType = CommandType.StoredProcedure

    Dim parmIDAppParam As New SqlParameter("@IDAppParam", SqlDbType.Int, 4)
    parmIDAppParam.Value = IDAppParam
    objCommand.Parameters.Add(parmIDAppParam)

    objConnection.Open()
    Return ExecuteReaderOrClose(objCommand)
End Function

#End Region

    ''' <summary>
    ''' Returns an open reader from lgk_GetSingleAppletShort. GroupType defaults to -1 and is sent
    ''' as given. The caller closes the reader, and exceptions propagate.
    ''' </summary>
    Public Function GetSingleAppletShort(ByVal IDApplet As Integer, Optional ByVal GroupType As Integer = -1) As SqlDataReader
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlCommand("lgk_GetSingleAppletShort", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        Dim parmIDApplet As New SqlParameter("@IDApplet", SqlDbType.Int, 4)
        parmIDApplet.Value = IDApplet
        objCommand.Parameters.Add(parmIDApplet)

        Dim parmGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parmGroupType.Value = GroupType
        objCommand.Parameters.Add(parmGroupType)

        objConnection.Open()
        Return ExecuteReaderOrClose(objCommand)
    End Function

    Public Function GetAllApplet(ByVal GroupTypeValue As Integer, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ShowStatus As Boolean = False, Optional ByVal ShowAll As Boolean = False) As DataSet
        Dim query As String
        query = ""
        Dim objConnection As New SqlConnection(mConnection)
        Dim objCommand As New SqlDataAdapter("SQLPassThrough", objConnection)
        objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        ' No size is given for NText, so the whole query string is sent.
        Dim parmQuery As New SqlParameter("@Query", SqlDbType.NText)
        If NumberofRecs = 0 Then
            query = "SELECT Applet.* "
        ElseIf ShowStatus = False Then
            query = "SELECT TOP " & NumberofRecs & " Applet.Title AS DbComboText, Applet.IDApplet AS DbComboValue "
        Else
            ' A Release of 0 adds the prefix "(Off) ", 1 adds "(Int) " and any other value adds
            ' "(Ext) ", followed by GlobalTypes.aValue, a space and the title. For example,
            ' Release 2, aValue "Chart" and title "Sales" give "(Ext) Chart Sales".
            query = "SELECT TOP " & NumberofRecs & " CASE Applet.Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + Applet.Title AS DbComboText, Applet.IDApplet AS DbComboValue "
        End If
        query = query & "FROM Applet LEFT OUTER JOIN GlobalTypes ON Applet.JavaTypeID = GlobalTypes.aNumber "
        ' The GlobalTypes PortalID and GroupType tests are always added, even when PortalID is the
        ' default -1. Every clause ends in "AND " so the next one can be appended without checking
        ' what came before; the last one is removed further down.
        query = query & "WHERE (GlobalTypes.Release <> 0) AND (GlobalTypes.PortalID  = " & PortalID & ") AND (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "

        ' A ListTypeID of -1 or lower leaves JavaTypeID unfiltered.
        If ListTypeID > -1 Then query = query & "(Applet.JavaTypeID = " & ListTypeID & ") AND "

        ' Applets with PortalID -1 are listed alongside the requested portal's own.
        If PortalID > -1 Then query = query & "((Applet.PortalID = -1) OR (Applet.PortalID = " & PortalID & ")) AND "

        ' With ShowAll False, only applets whose Release is not 0 are kept.
        If ShowAll = False Then query = query & "(Applet.Release <> 0) AND "

        If [Partial].Length <> 0 Then
            ' Doubling each single quote keeps the search text inside the N'...' literal, so it's
            ' becomes it''s. The trailing % makes this a title-prefix match, and because this
            ' clause ends without AND, nothing needs trimming.
            query = query & "(Applet.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
        Else
            ' Without a search term the query ends in "AND "; dropping 4 characters removes
            ' exactly that and leaves a space. Example: NumberofRecs 10, ShowStatus False,
            ' PortalID 3, GroupTypeValue 2, ListTypeID -1, ShowAll False and an empty Partial give
            ' a WHERE clause of Release <> 0, PortalID = 3 and GroupType = 2 on GlobalTypes,
            ' Applet.PortalID -1 or 3, and Applet.Release <> 0.
            query = Left(query, query.Length - 4)
        End If
        query = query & " ORDER BY Applet.Title"
        parmQuery.Value = query
        objCommand.SelectCommand.Parameters.Add(parmQuery)

        Dim ds As New DataSet
        objCommand.Fill(ds)
        objConnection.Close()

        Return ds
    End Function

End Class
End Namespace
