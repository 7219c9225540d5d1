' Reads and writes title bar records in SQL Server through stored procedures, and each data method
' builds its own SqlConnection and command from the base class's mConnection. SaveAllTitleBar
' loops over SaveTitleBar, which picks AddTitleBar or UpdateTitleBar by the object's ID.
' GetTitleBarOBJ turns the rows of GetTitleBarDS into Transport.TitleBar objects. Every data
' method catches its own exceptions and passes them to RaiseError when ThrowErrors is True, or to
' ExceptionManager.Publish otherwise. When that call returns, the method returns a failure value:
' False, 0, Nothing, or a DataSet holding one empty table. A license is validated when an instance
' is created and released by Dispose.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xheo.Licensing

Namespace Data
''' <summary>
''' The LicenseProvider attribute tells LicenseManager to use ExtendedLicenseProvider when the
''' constructor validates this type.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> Public Class TitleBarDB
    Inherits Base
    ''' <summary>
    ''' Holds the license granted in the constructor so that Dispose can release it; it is Nothing
    ''' before validation and after disposal.
    ''' </summary>
    Private _license As License = Nothing
    ''' <summary>
    ''' Releases only the license, and only when disposing is True, so a call with False leaves the
    ''' license held.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The Nothing check, together with clearing the field afterwards, lets Dispose run
            ' more than once without disposing the same license twice.
            If Not (_license Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' LicenseManager.Validate throws a LicenseException when no valid license can be granted, so
    ''' construction fails and no instance is returned.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        ' Obtain a license for a component in the class constructor.
        _license = LicenseManager.Validate(GetType(TitleBarDB), Me)

    End Sub
    ''' <summary>
    ''' Returns True unless an exception is caught, so the result shows only whether the call ran
    ''' without error, not how many rows were removed.
    ''' </summary>
    Public Function DeleteTitleBar(ByVal IDTitleBar As Integer) As Boolean
        Dim result As Boolean = True
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_DeleteTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)
            conn.Open()
            ExecuteNonQueryAndClose(myCommand)

        Catch ex As Exception
            ' When RaiseError returns normally, execution continues and the method still reports
            ' False below.
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns -1 for a Nothing array, otherwise the number of elements saved. For a three-element
    ''' array whose second element is Nothing and whose others save, the result is 2. The array
    ''' itself is not resized or reordered.
    ''' </summary>
    Public Function SaveAllTitleBar(ByRef objTitleBar() As Transport.TitleBar) As Integer
        Dim i As Transport.TitleBar
        ' Checking for Nothing first keeps -1 apart from 0, which means every element failed or
        ' the array was empty.
        If objTitleBar Is Nothing Then Return -1
        Dim result As Integer = 0
        Try

            For Each i In objTitleBar
                ' SaveTitleBar catches its own exceptions and returns 0, so a failed element
                ' counts as not saved instead of ending the loop. Because TitleBar is a reference
                ' type, any new ID that SaveTitleBar assigns lands on the object held in the
                ' array.
                If SaveTitleBar(i) > 0 Then result += 1
            Next
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Maps only the first row returned by lgk_GetSingleTitleBar into a new TitleBar. It returns
    ''' Nothing when there is no row, when the reader could not be obtained, or when any step
    ''' throws.
    ''' </summary>
    Public Function GetSingleTitleBarOBJ(ByVal IDTitleBar As Integer) As Transport.TitleBar
        Dim objTitleBar As Transport.TitleBar
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSingleTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)
            conn.Open()
            ' With CloseConnection, closing the reader also closes the connection, so once it is
            ' made the reader is the only thing that has to be closed.
            Dim myReader As SqlDataReader = ExecuteReaderOrClose(myCommand)
            ' The Finally closes the reader even when a column conversion below throws, before the
            ' outer Catch turns that failure into a Nothing result.
            Try

            If Not myReader Is Nothing Then
                ' If Read returns False, objTitleBar is never assigned, and the function returns
                ' Nothing.
                If myReader.Read() Then
                    objTitleBar = New Transport.TitleBar
                    ' CInt, CStr, CDate and CBool throw InvalidCastException on a DBNull column,
                    ' so a single NULL in any of these twenty columns makes the whole call return
                    ' Nothing.
                    objTitleBar.IDTitleBar = CInt(myReader("IDTitleBar"))
                    objTitleBar.CreatedByUsersID = CInt(myReader("CreatedByUsersID"))
                    objTitleBar.CreatedDate = CDate(myReader("CreatedDate"))
                    objTitleBar.TitleTypeID = CInt(myReader("TitleTypeID"))
                    objTitleBar.Title = CStr(myReader("Title"))
                    objTitleBar.txtAlign = CInt(myReader("txtAlign"))
                    objTitleBar.imageFile = CStr(myReader("imageFile"))
                    objTitleBar.imgAlign = CInt(myReader("imgAlign"))
                    objTitleBar.Description = CStr(myReader("Description"))
                    objTitleBar.ShowDesc = CBool(myReader("ShowDesc"))
                    objTitleBar.ShowImage = CBool(myReader("ShowImage"))
                    objTitleBar.cssText = CStr(myReader("cssText"))
                    objTitleBar.cssDesc = CStr(myReader("cssDesc"))
                    objTitleBar.cssImage = CStr(myReader("cssImage"))
                    objTitleBar.imgWidth = CInt(myReader("imgWidth"))
                    objTitleBar.tURL = CStr(myReader("tURL"))
                    objTitleBar.Release = CInt(myReader("Release"))
                    objTitleBar.PortalID = CInt(myReader("PortalID"))
                    objTitleBar.LastUpdated = CDate(myReader("LastUpdated"))
                    objTitleBar.ShowTitle = CBool(myReader("ShowTitle"))

                End If

            End If
            Finally
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
            End Try

        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears any partly filled object so callers never receive a TitleBar with only some
            ' of its fields set.
            objTitleBar = Nothing
        End Try
        Return objTitleBar
    End Function
    '**********************************************
    ' Function to return a DataSet for TitleBar for which IDTitleBar is given
    '**********************************************
    Public Function GetSingleTitleBarDS(ByVal IDTitleBar As Integer) As System.Data.DataSet
        ' Fill opens and closes the adapter's connection itself when it starts closed, so
        ' conn.Open is not needed here.
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleTitleBar", conn)

            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.SelectCommand.Parameters.Add(paramIDTitleBar)

            Dim personDataSet As New DataSet()
            myCommand.Fill(personDataSet)
            conn.Close()
            Return personDataSet
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim personDataSet As New System.Data.DataSet()
            ' The failure result carries one empty table named blank, so callers that read
            ' Tables(0) see zero rows instead of hitting an index error.
            personDataSet.Tables.Add(New DataTable("blank"))
            Return personDataSet
        End Try
    End Function

    ''' <summary>
    ''' Inserts when IDTitleBar is 0 or negative, otherwise updates. For ID 0, with AddTitleBar
    ''' returning 57, the object's ID becomes 57 and 57 is returned. For ID 12, a successful update
    ''' returns 12, while a failed one returns 0. A Nothing argument returns 0.
    ''' </summary>
    Public Function SaveTitleBar(ByRef objTitleBar As Transport.TitleBar) As Integer
        Dim result As Integer = 0
        ' LastUpdated is not taken from the object, since AddTitleBar and UpdateTitleBar set that
        ' parameter themselves.
        If objTitleBar Is Nothing Then Return result
        Try
            If objTitleBar.IDTitleBar <= 0 Then
                result = AddTitleBar(objTitleBar.CreatedByUsersID, objTitleBar.CreatedDate, objTitleBar.TitleTypeID, objTitleBar.Title, objTitleBar.txtAlign, objTitleBar.imageFile, objTitleBar.imgAlign, objTitleBar.Description, objTitleBar.ShowDesc, objTitleBar.ShowImage, objTitleBar.cssText, objTitleBar.cssDesc, objTitleBar.cssImage, objTitleBar.imgWidth, objTitleBar.tURL, objTitleBar.Release, objTitleBar.PortalID, objTitleBar.ShowTitle)
                ' On a failed insert AddTitleBar returns 0, which is written back here. The object
                ' therefore still counts as new, and the next save tries another insert.
                objTitleBar.IDTitleBar = result
            Else
                If UpdateTitleBar(objTitleBar.IDTitleBar, objTitleBar.CreatedByUsersID, objTitleBar.CreatedDate, objTitleBar.TitleTypeID, objTitleBar.Title, objTitleBar.txtAlign, objTitleBar.imageFile, objTitleBar.imgAlign, objTitleBar.Description, objTitleBar.ShowDesc, objTitleBar.ShowImage, objTitleBar.cssText, objTitleBar.cssDesc, objTitleBar.cssImage, objTitleBar.imgWidth, objTitleBar.tURL, objTitleBar.Release, objTitleBar.PortalID, objTitleBar.ShowTitle) Then result = objTitleBar.IDTitleBar
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
        Return result
    End Function

    '**********************************************
    ' Function to return a array TitleBar 
    '**********************************************
    Public Function GetTitleBarOBJ(Optional ByVal TitleTypeID As Integer = -1, Optional ByVal PortalID As Integer = -1) As Transport.TitleBar()
        ' Stays Nothing unless rows are found, so callers get Nothing, not an empty array, for
        ' both "no rows" and "error".
        Dim arTitleBar() As Transport.TitleBar
        Try
            ' A failed GetTitleBarDS still yields a DataSet whose first table is empty, so
            ' Tables(0) is safe here and leads to the Nothing branch.
            Dim myDataSet As DataSet = GetTitleBarDS(TitleTypeID, PortalID)
            Dim myDataView As DataView = New DataView(myDataSet.Tables(0))
            If myDataView.Count > 0 Then
                ' ReDim takes the upper bound, so three rows give ReDim arTitleBar(2), which holds
                ' indices 0 to 2.
                ReDim arTitleBar(myDataView.Count - 1)
                Dim mydataviewrowview As DataRowView
                Dim i As Integer = 0
                For Each mydataviewrowview In myDataView

                    ' Fills the object through its twenty-argument constructor in the same column
                    ' order that GetSingleTitleBarOBJ assigns field by field. A DBNull in any
                    ' column throws here and makes the whole call return Nothing.
                    arTitleBar(i) = New Transport.TitleBar(CInt(mydataviewrowview("IDTitleBar")), CInt(mydataviewrowview("CreatedByUsersID")), CDate(mydataviewrowview("CreatedDate")), CInt(mydataviewrowview("TitleTypeID")), CStr(mydataviewrowview("Title")), CInt(mydataviewrowview("txtAlign")), CStr(mydataviewrowview("imageFile")), CInt(mydataviewrowview("imgAlign")), CStr(mydataviewrowview("Description")), CBool(mydataviewrowview("ShowDesc")), CBool(mydataviewrowview("ShowImage")), CStr(mydataviewrowview("cssText")), CStr(mydataviewrowview("cssDesc")), CStr(mydataviewrowview("cssImage")), CInt(mydataviewrowview("imgWidth")), CStr(mydataviewrowview("tURL")), CInt(mydataviewrowview("Release")), CInt(mydataviewrowview("PortalID")), CDate(mydataviewrowview("LastUpdated")), CBool(mydataviewrowview("ShowTitle")))
                    i += 1
                Next
                Return arTitleBar
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    '**********************************************
    ' Function to Insert the TitleBar
    '**********************************************
    Public Function AddTitleBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal TitleTypeID As Integer, ByVal Title As String, ByVal txtAlign As Integer, ByVal imageFile As String, ByVal imgAlign As Integer, ByVal Description As String, ByVal ShowDesc As Boolean, ByVal ShowImage As Boolean, ByVal cssText As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal imgWidth As Integer, ByVal tURL As String, ByVal Release As Integer, ByVal PortalID As Integer, ByVal ShowTitle As Boolean) As Integer
        ' Returns the new IDTitleBar that the procedure writes to its output parameter, or 0 when
        ' an exception is caught.
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_AddTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            ' This parameter has no value and Direction Output, so it is read back only after the
            ' command has run.
            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDTitleBar)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(paramCreatedByUsersID)


            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramTitleTypeID As New SqlParameter("@TitleTypeID", SqlDbType.Int, 4)
            paramTitleTypeID.Value = TitleTypeID
            myCommand.Parameters.Add(paramTitleTypeID)

            ' The Size limits how much of each string is sent to the server: 200 characters for
            ' Title, 400 for imageFile and tURL, 4000 for Description, and 50 for each css field.
            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            paramTitle.Value = Title
            myCommand.Parameters.Add(paramTitle)

            Dim paramtxtAlign As New SqlParameter("@txtAlign", SqlDbType.Int, 4)
            paramtxtAlign.Value = txtAlign
            myCommand.Parameters.Add(paramtxtAlign)

            Dim paramimageFile As New SqlParameter("@imageFile", SqlDbType.NVarChar, 400)
            paramimageFile.Value = imageFile
            myCommand.Parameters.Add(paramimageFile)

            Dim paramimgAlign As New SqlParameter("@imgAlign", SqlDbType.Int, 4)
            paramimgAlign.Value = imgAlign
            myCommand.Parameters.Add(paramimgAlign)

            Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 4000)
            paramDescription.Value = Description
            myCommand.Parameters.Add(paramDescription)

            Dim paramShowDesc As New SqlParameter("@ShowDesc", SqlDbType.Bit, 1)

            ' CInt(True) is -1 in Visual Basic, so Math.Abs maps True to 1 and False to 0 for the
            ' bit parameter.
            paramShowDesc.Value = Math.Abs(CInt(ShowDesc))
            myCommand.Parameters.Add(paramShowDesc)

            Dim paramShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
            paramShowImage.Value = Math.Abs(CInt(ShowImage))
            myCommand.Parameters.Add(paramShowImage)

            Dim paramcssText As New SqlParameter("@cssText", SqlDbType.NVarChar, 50)
            paramcssText.Value = cssText
            myCommand.Parameters.Add(paramcssText)

            Dim paramcssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
            paramcssDesc.Value = cssDesc
            myCommand.Parameters.Add(paramcssDesc)

            Dim paramcssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
            paramcssImage.Value = cssImage
            myCommand.Parameters.Add(paramcssImage)


            Dim paramimgWidth As New SqlParameter("@imgWidth", SqlDbType.Int, 4)
            paramimgWidth.Value = imgWidth
            myCommand.Parameters.Add(paramimgWidth)

            Dim paramtURL As New SqlParameter("@tURL", SqlDbType.NVarChar, 400)
            paramtURL.Value = tURL
            myCommand.Parameters.Add(paramtURL)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' DateTime.Today carries only the date, with the time at midnight, so records saved on
            ' the same day share one LastUpdated value whatever the hour.
            paramLastUpdated.Value = DateTime.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
            paramShowTitle.Value = Math.Abs(CInt(ShowTitle))
            myCommand.Parameters.Add(paramShowTitle)

            conn.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' The output Value is an Object and is converted to the Integer return type when
            ' returned.
            Return paramIDTitleBar.Value
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    '**********************************************
    ' Function to update the TitleBar
    '**********************************************
    Public Function UpdateTitleBar(ByVal IDTitleBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal TitleTypeID As Integer, ByVal Title As String, ByVal txtAlign As Integer, ByVal imageFile As String, ByVal imgAlign As Integer, ByVal Description As String, ByVal ShowDesc As Boolean, ByVal ShowImage As Boolean, ByVal cssText As String, ByVal cssDesc As String, ByVal cssImage As String, ByVal imgWidth As Integer, ByVal tURL As String, ByVal Release As Integer, ByVal PortalID As Integer, ByVal ShowTitle As Boolean) As Boolean
        ' Stays True unless an exception is caught. The procedure's effect, such as whether any
        ' row matched IDTitleBar, is not checked.
        Dim result As Boolean = True
        Try

            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(paramCreatedByUsersID)


            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramTitleTypeID As New SqlParameter("@TitleTypeID", SqlDbType.Int, 4)
            paramTitleTypeID.Value = TitleTypeID
            myCommand.Parameters.Add(paramTitleTypeID)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            paramTitle.Value = Title
            myCommand.Parameters.Add(paramTitle)

            Dim paramtxtAlign As New SqlParameter("@txtAlign", SqlDbType.Int, 4)
            paramtxtAlign.Value = txtAlign
            myCommand.Parameters.Add(paramtxtAlign)


            Dim paramimageFile As New SqlParameter("@imageFile", SqlDbType.NVarChar, 400)
            paramimageFile.Value = imageFile
            myCommand.Parameters.Add(paramimageFile)

            Dim paramimgAlign As New SqlParameter("@imgAlign", SqlDbType.Int, 4)
            paramimgAlign.Value = imgAlign
            myCommand.Parameters.Add(paramimgAlign)

            Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 4000)
            paramDescription.Value = Description
            myCommand.Parameters.Add(paramDescription)

            Dim paramShowDesc As New SqlParameter("@ShowDesc", SqlDbType.Bit, 1)
            paramShowDesc.Value = Math.Abs(CInt(ShowDesc))
            myCommand.Parameters.Add(paramShowDesc)

            Dim paramShowImage As New SqlParameter("@ShowImage", SqlDbType.Bit, 1)
            paramShowImage.Value = Math.Abs(CInt(ShowImage))
            myCommand.Parameters.Add(paramShowImage)

            Dim paramcssText As New SqlParameter("@cssText", SqlDbType.NVarChar, 50)
            paramcssText.Value = cssText
            myCommand.Parameters.Add(paramcssText)

            Dim paramcssDesc As New SqlParameter("@cssDesc", SqlDbType.NVarChar, 50)
            paramcssDesc.Value = cssDesc
            myCommand.Parameters.Add(paramcssDesc)

            Dim paramcssImage As New SqlParameter("@cssImage", SqlDbType.NVarChar, 50)
            paramcssImage.Value = cssImage
            myCommand.Parameters.Add(paramcssImage)


            Dim paramimgWidth As New SqlParameter("@imgWidth", SqlDbType.Int, 4)
            paramimgWidth.Value = imgWidth
            myCommand.Parameters.Add(paramimgWidth)

            Dim paramtURL As New SqlParameter("@tURL", SqlDbType.NVarChar, 400)
            paramtURL.Value = tURL
            myCommand.Parameters.Add(paramtURL)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddTitleBar, LastUpdated is set to today's date with no time, and the caller
            ' cannot supply it.
            paramLastUpdated.Value = DateTime.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Bit, 1)
            paramShowTitle.Value = Math.Abs(CInt(ShowTitle))
            myCommand.Parameters.Add(paramShowTitle)

            conn.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Sends only the ID, creator, creation date and title, plus a LastUpdated time, to
    ''' lgk_UpdateTitleBarShort, and returns False only when an exception is caught.
    ''' </summary>
    Public Function UpdateTitleBarShort(ByVal IDTitleBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String) As Boolean
        Dim result As Boolean = True
        Try

            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdateTitleBarShort", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(paramCreatedByUsersID)


            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 200)
            paramTitle.Value = Title
            myCommand.Parameters.Add(paramTitle)


            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Now includes the time of day, unlike the date-only DateTime.Today that AddTitleBar
            ' and UpdateTitleBar send.
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)


            conn.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            result = False
        End Try
        Return result
    End Function

    Public Function FlipTitleBarRelease(ByVal IDTitleBar As Integer) As Integer
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_FlipTitleBarRelease", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramRelease)

            conn.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' The output value is read only after execution, because the procedure fills it when
            ' the command runs.
            Return paramRelease.Value

        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function

    Public Function CopyTitleBar(ByVal IDTitleBar As Integer) As Integer
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_CopyTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)

            Dim paramNew_IDTitleBar As New SqlParameter("@New_IDTitleBar", SqlDbType.Int, 4)
            paramNew_IDTitleBar.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramNew_IDTitleBar)

            conn.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return paramNew_IDTitleBar.Value

        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Nothing converted to the Integer return type is 0, so a failed copy returns 0, the
            ' same as the other failure paths.
            Return Nothing
        End Try
    End Function
    '**********************************************
    ' Function to return a SqlDataReader for TitleBar of the given PortalID
    '**********************************************
    Public Function GetTitleBarSR(Optional ByVal TitleTypeID As Integer = -1, Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As SqlCommand = New SqlCommand("lgk_GetTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure
            ' Only @PortalID is added to the command, and its default of -1 is passed to the
            ' procedure unchanged.
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            conn.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    '**********************************************
    ' Function to return a DataSet for TitleBar of the given PortalID
    '**********************************************
    Public Function GetTitleBarDS(Optional ByVal TitleTypeID As Integer = -1, Optional ByVal PortalID As Integer = -1) As System.Data.DataSet
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetTitleBar", conn)

            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure


            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(paramPortalID)

            Dim personDataSet As New DataSet()
            myCommand.Fill(personDataSet)
            conn.Close()
            ' On success the DataSet holds whatever result sets lgk_GetTitleBar returned, one
            ' table for each.
            Return personDataSet
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Dim personDataSet As New System.Data.DataSet()
            personDataSet.Tables.Add(New DataTable("blank"))
            Return personDataSet
        End Try
    End Function

    '**********************************************
    ' Function to return a SqlDataReader for TitleBar for which IDTitleBar is given
    '**********************************************
    Public Function GetSingleTitleBar(ByVal IDTitleBar As Integer) As SqlDataReader
        Try
            Dim conn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSingleTitleBar", conn)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDTitleBar As New SqlParameter("@IDTitleBar", SqlDbType.Int, 4)
            paramIDTitleBar.Value = IDTitleBar
            myCommand.Parameters.Add(paramIDTitleBar)

            conn.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function


End Class
End Namespace
