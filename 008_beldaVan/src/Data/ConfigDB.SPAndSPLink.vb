' Reads and writes ConfigSP and ConfigSPLink records, plus one config-section lookup, by calling
' named stored procedures over the ConnectionString inherited from Base. Each method builds its
' own SqlConnection and either a SqlCommand or a SqlDataAdapter, binds typed parameters, and then
' does one of four things: returns an open SqlDataReader, fills a DataSet, maps rows onto ConfigSP
' or ConfigSPLink objects, or runs a non-query. The Save methods send an object to Add when its ID
' is zero or less and to Update otherwise, and the SaveAll methods loop over arrays through them,
' counting successes. Most methods catch exceptions, pass them to RaiseError or ExceptionManager
' depending on ThrowErrors, and then return a fallback value. GetSingleConfigSections,
' GetConfigSPSR, GetSingleConfigSP, GetSingleConfigSPByName, GetConfigSPDS, DeleteConfigSPLinkBySP
' and AddConfigSPLink have no handler, so their exceptions reach the caller.
Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Base
Imports beldaVan.Utility
Imports beldaVan.Data.Caching
Imports beldaVan.Constants
Imports beldaVan.Transport

Namespace Data

    Partial Public Class ConfigDB
        Inherits Base

        ''' <summary>
        ''' Returns an open reader from lgk_GetSingleConfigSections for one section ID. There is no
        ''' Try, so a failed Open or execution goes straight to the caller. This method never closes
        ''' the connection it opens, so closing the returned reader is up to whoever receives it.
        ''' </summary>
        Public Function GetSingleConfigSections(ByVal IDConfigSections As Integer) As SqlDataReader

            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleConfigSections", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            ' The size of 4 is the byte width of an Int; every integer parameter in this class
            ' uses the same pattern.
            Dim paramIDConfigSections As New SqlParameter("@IDConfigSections", SqlDbType.Int, 4)
            paramIDConfigSections.Value = IDConfigSections
            myCommand.Parameters.Add(paramIDConfigSections)

            myConnection.Open()

            Return ExecuteReaderOrClose(myCommand)

        End Function

        ''' <summary>
        ''' Deletes one ConfigSP row by ID. The result is True whenever no exception occurs, because
        ''' the row count from ExecuteNonQueryAndClose is never examined, so deleting an ID that
        ''' does not exist still returns True.
        ''' </summary>
        Public Function DeleteConfigSP(ByVal IDConfigSP As Integer) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeleteConfigSP", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Value = IDConfigSP
                myCommand.Parameters.Add(paramIDConfigSP)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is
                ' published through ExceptionManager and swallowed. If control returns here either
                ' way, the method reports False.
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

        ''' <summary>
        ''' Saves each element through SaveConfigSP and returns how many came back with a positive
        ''' ID. A Nothing array returns -1, which tells callers "no input" apart from "nothing
        ''' saved", and Nothing elements are simply not counted. Example: three items where the
        ''' second fails to insert gives 2. SaveConfigSP handles its own errors, so one bad item
        ''' does not stop the loop. Only an exception escaping SaveConfigSP, such as one raised by
        ''' RaiseError, ends it early, and the count reached so far is still returned.
        ''' </summary>
        Public Function SaveAllConfigSP(ByRef objConfigSP() As ConfigSP) As Integer
            If objConfigSP Is Nothing Then Return -1

            Dim objItem As ConfigSP
            Dim ReturnValue As Integer = 0

            Try

                For Each objItem In objConfigSP
                    If SaveConfigSP(objItem) > 0 Then ReturnValue = ReturnValue + 1
                Next

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return ReturnValue
        End Function


        ''' <summary>
        ''' Loads one ConfigSP by ID into a new object. It returns Nothing when the procedure yields
        ''' no row or an error is handled. Only the first row is read, even if the procedure returns
        ''' more.
        ''' </summary>
        Public Function GetSingleConfigSPOBJ(ByVal IDConfigSP As Integer) As ConfigSP

            Dim objConfigSP As ConfigSP
            Dim myDR As SqlDataReader

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleConfigSP", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Value = IDConfigSP
                myCommand.Parameters.Add(paramIDConfigSP)

                myConnection.Open()

                ' The reader is tested for Nothing before Read; in that case the method skips
                ' mapping and returns Nothing.
                myDR = ExecuteReaderOrClose(myCommand)

                If Not myDR Is Nothing Then

                    If myDR.Read Then

                        ' Columns are assigned from the reader's Object values with implicit
                        ' conversion. A missing column or a value that will not convert to the
                        ' property type throws, and the Catch below handles it. spBody is cast to
                        ' a byte array because it holds the binary body written as Image by
                        ' AddConfigSP and UpdateConfigSP.
                        objConfigSP = New ConfigSP()
                        objConfigSP.IDConfigSP = myDR("IDConfigSP")
                        objConfigSP.ConfigID = myDR("ConfigID")
                        objConfigSP.Title = myDR("Title")
                        objConfigSP.Name = myDR("Name")
                        objConfigSP.spType = myDR("spType")
                        objConfigSP.spMajor = myDR("spMajor")
                        objConfigSP.spMinor = myDR("spMinor")
                        objConfigSP.LastUpdated = myDR("LastUpdated")
                        objConfigSP.Description = myDR("Description")
                        objConfigSP.spBody = CType(myDR("spBody"), Byte())

                    End If
                End If

                ' The reader is closed here on the normal path and again in the Catch, so it is
                ' released whether or not mapping succeeds.
                If Not myDR Is Nothing Then
                    myDR.Close()
                End If

            Catch ex As Exception
                If Not myDR Is Nothing Then myDR.Close()
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return objConfigSP

        End Function

        ''' <summary>
        ''' Runs the same lookup as GetSingleConfigSPOBJ but returns a filled DataSet. On a handled
        ''' error it returns a DataSet holding one empty table named "blank", so a caller indexing
        ''' Tables(0) gets zero rows instead of a null reference.
        ''' </summary>
        Public Function GetSingleConfigSPDS(ByVal IDConfigSP As Integer) As DataSet
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleConfigSP", myConnection)
                Dim myDS As DataSet

                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Value = IDConfigSP
                myCommand.SelectCommand.Parameters.Add(paramIDConfigSP)

                myDS = New DataSet
                ' Fill opens the connection itself when it finds it closed and closes it again
                ' afterwards, so the connection is closed after the following line either way.
                myCommand.Fill(myDS)
                myConnection.Close()

                Return myDS

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim nullDS As New DataSet
                Dim nullDT As New DataTable("blank")
                nullDS.Tables.Add(nullDT)

                Return nullDS
            End Try
        End Function

        ''' <summary>
        ''' Chooses insert or update from the object's ID: zero or negative means new and goes to
        ''' AddConfigSP, anything else goes to UpdateConfigSP. It returns the row's ID on success
        ''' and 0 on failure or for a Nothing argument. Example: an object with ID 0 that is
        ''' inserted as 42 comes back with IDConfigSP set to 42 and returns 42; an object with ID 17
        ''' that updates returns 17.
        ''' </summary>
        Public Function SaveConfigSP(ByRef objConfigSP As ConfigSP) As Integer
            Dim ReturnValue As Integer = 0
            If objConfigSP Is Nothing Then Return ReturnValue

            Try
                If objConfigSP.IDConfigSP <= 0 Then
                    ReturnValue = AddConfigSP(objConfigSP.ConfigID, objConfigSP.Title, objConfigSP.Name, _
                                objConfigSP.spType, objConfigSP.spMajor, objConfigSP.spMinor, _
                                objConfigSP.Description, objConfigSP.spBody)
                    ' The ID is written back even when AddConfigSP returned 0 after a failure,
                    ' which leaves the object marked as new so the next save tries the insert
                    ' again.
                    objConfigSP.IDConfigSP = ReturnValue
                Else
                    ' UpdateConfigSP returns True whenever no exception occurred, so an ID with no
                    ' matching row still returns its own ID here.
                    If UpdateConfigSP(objConfigSP.IDConfigSP, objConfigSP.ConfigID, objConfigSP.Title, _
                                objConfigSP.Name, objConfigSP.spType, objConfigSP.spMajor, _
                                objConfigSP.spMinor, objConfigSP.Description, objConfigSP.spBody) Then
                        ReturnValue = objConfigSP.IDConfigSP
                    End If
                End If

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = 0
            End Try

            Return ReturnValue
        End Function

        Public Function AddConfigSP(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, _
                ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, _
                ByVal Description As String, ByVal spBody() As Byte) As Integer

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_AddConfigSP", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                ' This is an output parameter, so no value is set here. The procedure fills it,
                ' and it can only be read after the command has executed below.
                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramIDConfigSP)

                Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                myCommand.Parameters.Add(paramConfigID)

                ' The NVarChar sizes here (150, 50, 400) limit what is sent for each text field;
                ' SqlParameter cuts longer input strings to that length instead of raising an
                ' error.
                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                myCommand.Parameters.Add(paramTitle)

                Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                paramName.Value = Name
                myCommand.Parameters.Add(paramName)

                Dim paramspType As New SqlParameter("@spType", SqlDbType.Int, 4)
                paramspType.Value = spType
                myCommand.Parameters.Add(paramspType)

                Dim paramspMajor As New SqlParameter("@spMajor", SqlDbType.Int, 4)
                paramspMajor.Value = spMajor
                myCommand.Parameters.Add(paramspMajor)

                Dim paramspMinor As New SqlParameter("@spMinor", SqlDbType.Int, 4)
                paramspMinor.Value = spMinor
                myCommand.Parameters.Add(paramspMinor)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)

                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)

                ' Image is given no size, so the whole byte array is sent and the body's length is
                ' not capped by the parameter.
                Dim paramspBody As New SqlParameter("@spBody", SqlDbType.Image)
                paramspBody.Value = spBody
                myCommand.Parameters.Add(paramspBody)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                ' The output value is an Object converted to Integer on return. Because this
                ' happens inside the Try, a null or non-numeric output ends in the Catch and
                ' yields 0.
                Return paramIDConfigSP.Value

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return (0)
            End Try

        End Function

        ''' <summary>
        ''' Rewrites every column of an existing ConfigSP row identified by IDConfigSP and stamps
        ''' LastUpdated with the current time. It returns True when no exception occurred; the
        ''' affected-row count is not checked.
        ''' </summary>
        Public Function UpdateConfigSP(ByVal IDConfigSP As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody() As Byte) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_UpdateConfigSP", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Value = IDConfigSP
                myCommand.Parameters.Add(paramIDConfigSP)

                Dim paramConfigID As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                paramConfigID.Value = ConfigID
                myCommand.Parameters.Add(paramConfigID)

                Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                paramTitle.Value = Title
                myCommand.Parameters.Add(paramTitle)

                Dim paramName As New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                paramName.Value = Name
                myCommand.Parameters.Add(paramName)

                Dim paramspType As New SqlParameter("@spType", SqlDbType.Int, 4)
                paramspType.Value = spType
                myCommand.Parameters.Add(paramspType)

                Dim paramspMajor As New SqlParameter("@spMajor", SqlDbType.Int, 4)
                paramspMajor.Value = spMajor
                myCommand.Parameters.Add(paramspMajor)

                Dim paramspMinor As New SqlParameter("@spMinor", SqlDbType.Int, 4)
                paramspMinor.Value = spMinor
                myCommand.Parameters.Add(paramspMinor)

                Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                paramLastUpdated.Value = Now
                myCommand.Parameters.Add(paramLastUpdated)

                Dim paramDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                paramDescription.Value = Description
                myCommand.Parameters.Add(paramDescription)

                Dim paramspBody As New SqlParameter("@spBody", SqlDbType.Image)
                paramspBody.Value = spBody
                myCommand.Parameters.Add(paramspBody)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

        Public Function CopyConfigSP(ByVal IDConfigSP As Integer) As Integer

            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_CopyConfigSP", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
                paramIDConfigSP.Value = IDConfigSP
                myCommand.Parameters.Add(paramIDConfigSP)

                Dim paramNewIDConfigSP As New SqlParameter("@New_IDConfigSP", SqlDbType.Int, 4)
                paramNewIDConfigSP.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(paramNewIDConfigSP)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

                Return paramNewIDConfigSP.Value

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return (0)
            End Try

        End Function

        Public Function GetConfigSPSR(ByVal ConfigID As Integer) As SqlDataReader
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetConfigSP", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigSP As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramIDConfigSP.Value = ConfigID
            myCommand.Parameters.Add(paramIDConfigSP)

            myConnection.Open()

            Return ExecuteReaderOrClose(myCommand)
        End Function

        ''' <summary>
        ''' Builds a ConfigSP array from GetConfigSPDS for one ConfigID. An empty result and a
        ''' handled error both return Nothing, so callers must treat Nothing as "no items".
        ''' GetConfigSPDS has no handler of its own, so its exceptions are caught here.
        ''' </summary>
        Public Function GetConfigSPOBJ(ByVal ConfigID As Integer) As ConfigSP()

            Try
                Dim myDS As DataSet = Me.GetConfigSPDS(ConfigID)
                Dim myDV As DataView = New DataView(myDS.Tables(0))

                If myDV.Count > 0 Then
                    ' A VB array declaration takes the upper index, so Count - 1 gives exactly
                    ' Count slots. With 3 rows the array has indexes 0 to 2, and r runs 0, 1, 2.
                    Dim arrReturn(myDV.Count - 1) As ConfigSP

                    Dim myDRV As DataRowView
                    Dim r As Integer = 0
                    For Each myDRV In myDV
                        ' Fields are passed by position to the ConfigSP constructor, so this order
                        ' has to match its parameter list.
                        arrReturn(r) = New ConfigSP(myDRV("IDConfigSP"), myDRV("ConfigID"), myDRV("Title"), _
                                myDRV("Name"), myDRV("spType"), myDRV("spMajor"), myDRV("spMinor"), _
                                myDRV("LastUpdated"), myDRV("Description"), CType(myDRV("spBody"), Byte()))
                        r = r + 1
                    Next
                    Return arrReturn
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

        ''' <summary>
        ''' Fills a DataSet with every row lgk_GetConfigSP returns for the ConfigID. Unlike
        ''' GetSingleConfigSPDS it has no Try, so errors reach the caller; GetConfigSPOBJ is one
        ''' caller that catches them.
        ''' </summary>
        Public Function GetConfigSPDS(ByVal ConfigID As Integer) As DataSet

            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetConfigSP", myConnection)

            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigSP As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            paramIDConfigSP.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(paramIDConfigSP)

            Dim myDS As New DataSet
            myCommand.Fill(myDS)
            myConnection.Close()

            Return myDS
        End Function

        ''' <summary>
        ''' Returns a raw reader for the same procedure as GetSingleConfigSPOBJ, with no error
        ''' handling; closing the reader is left to the caller.
        ''' </summary>
        Public Function GetSingleConfigSP(ByVal IDConfigSP As Integer) As SqlDataReader
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleConfigSP", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
            paramIDConfigSP.Value = IDConfigSP
            myCommand.Parameters.Add(paramIDConfigSP)

            myConnection.Open()

            Return ExecuteReaderOrClose(myCommand)
        End Function

        Public Function GetSingleConfigSPByName(ByVal SPName As String) As SqlDataReader
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleConfigSPByName", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramSPName As New SqlParameter("@SPName", SqlDbType.NVarChar, 50)
            paramSPName.Value = SPName
            myCommand.Parameters.Add(paramSPName)

            myConnection.Open()

            Return ExecuteReaderOrClose(myCommand)
        End Function


        ''' <summary>
        ''' Deletes one link row by its own ID. As in DeleteConfigSP, True only means that no
        ''' exception occurred.
        ''' </summary>
        Public Function DeleteConfigSPLink(ByVal IDConfigSPLink As Integer) As Boolean

            Dim ReturnValue As Boolean = True

            Try

                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_DeleteConfigSPLink", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
                paramIDConfigSPLink.Value = IDConfigSPLink
                myCommand.Parameters.Add(paramIDConfigSPLink)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = False
            End Try

            Return ReturnValue

        End Function

        ''' <summary>
        ''' Passes a ConfigSP ID to lgk_DeleteConfigSPLinkBySP. It is a Sub with no Try, so the
        ''' caller gets no result and sees any failure as an exception.
        ''' </summary>
        Public Sub DeleteConfigSPLinkBySP(ByVal IDConfigSP As Integer)

            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteConfigSPLinkBySP", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigSP As New SqlParameter("@IDConfigSP", SqlDbType.Int, 4)
            paramIDConfigSP.Value = IDConfigSP
            myCommand.Parameters.Add(paramIDConfigSP)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        End Sub


        ''' <summary>
        ''' Uses the same counting loop as SaveAllConfigSP, for links: -1 for a Nothing array,
        ''' otherwise the number of items for which SaveConfigSPLink returned a positive ID.
        ''' </summary>
        Public Function SaveAllConfigSPLink(ByRef objConfigSPLink() As ConfigSPLink) As Integer
            If objConfigSPLink Is Nothing Then Return -1

            Dim objItem As ConfigSPLink
            Dim ReturnValue As Integer = 0

            Try

                For Each objItem In objConfigSPLink
                    If SaveConfigSPLink(objItem) > 0 Then ReturnValue = ReturnValue + 1
                Next

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return ReturnValue
        End Function


        ''' <summary>
        ''' Maps the first row of lgk_GetSingleConfigSPLink into a ConfigSPLink. It returns Nothing
        ''' when there is no row or an error is handled, and the reader is closed on both paths.
        ''' </summary>
        Public Function GetSingleConfigSPLinkOBJ(ByVal IDConfigSPLink As Integer) As ConfigSPLink

            Dim objConfigSPLink As ConfigSPLink
            Dim myDR As SqlDataReader

            Try

                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_GetSingleConfigSPLink", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
                paramIDConfigSPLink.Value = IDConfigSPLink
                myCommand.Parameters.Add(paramIDConfigSPLink)

                myConnection.Open()

                myDR = ExecuteReaderOrClose(myCommand)

                If Not myDR Is Nothing Then
                    If myDR.Read Then

                        objConfigSPLink = New ConfigSPLink()
                        objConfigSPLink.IDConfigSPLink = myDR("IDConfigSPLink")
                        objConfigSPLink.ConfigTablesID = myDR("ConfigTablesID")
                        objConfigSPLink.ConfigSPID = myDR("ConfigSPID")
                        objConfigSPLink.LastUpdated = myDR("LastUpdated")
                        objConfigSPLink.Force = myDR("Force")
                        objConfigSPLink.Release = myDR("Release")

                    End If

                End If

                If Not myDR Is Nothing Then
                    myDR.Close()
                End If

            Catch ex As Exception
                If Not myDR Is Nothing Then myDR.Close()
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return objConfigSPLink

        End Function

        ''' <summary>
        ''' Returns the link lookup as a DataSet, with the same fallback of one empty "blank" table
        ''' after a handled error.
        ''' </summary>
        Public Function GetSingleConfigSPLinkDS(ByVal IDConfigSPLink As Integer) As DataSet
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlDataAdapter("lgk_GetSingleConfigSPLink", myConnection)
                Dim myDS As DataSet

                myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
                paramIDConfigSPLink.Value = IDConfigSPLink
                myCommand.SelectCommand.Parameters.Add(paramIDConfigSPLink)

                myDS = New DataSet
                myCommand.Fill(myDS)
                myConnection.Close()

                Return myDS

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim nullDS As New DataSet
                Dim nullDT As New DataTable("blank")
                nullDS.Tables.Add(nullDT)

                Return nullDS
            End Try
        End Function


        ''' <summary>
        ''' Sends a link to insert or update: an ID of zero or less goes to AddConfigSPLink and the
        ''' new ID is stored back on the object; anything else goes to UpdateConfigSPLink. It
        ''' returns the ID on success and 0 otherwise. AddConfigSPLink has no handler, so its
        ''' failures are caught here and give 0.
        ''' </summary>
        Public Function SaveConfigSPLink(ByRef objConfigSPLink As ConfigSPLink) As Integer
            Dim ReturnValue As Integer = 0
            If objConfigSPLink Is Nothing Then Return ReturnValue

            Try
                If objConfigSPLink.IDConfigSPLink <= 0 Then
                    ReturnValue = AddConfigSPLink(objConfigSPLink.ConfigTablesID, objConfigSPLink.ConfigSPID, _
                            objConfigSPLink.Force, objConfigSPLink.Release)
                    objConfigSPLink.IDConfigSPLink = ReturnValue
                Else
                    If UpdateConfigSPLink(objConfigSPLink.IDConfigSPLink, objConfigSPLink.ConfigTablesID, _
                            objConfigSPLink.ConfigSPID, objConfigSPLink.Force, objConfigSPLink.Release) Then
                        ReturnValue = objConfigSPLink.IDConfigSPLink
                    End If
                End If

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ReturnValue = 0
            End Try

            Return ReturnValue
        End Function

        Public Function AddConfigSPLink(ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, _
                ByVal Force As Integer, ByVal Release As Integer) As Integer

            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddConfigSPLink", myConnection)

            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDConfigSPLink As New SqlParameter("@IDConfigSPLink", SqlDbType.Int, 4)
            paramIDConfigSPLink.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDConfigSPLink)

            Dim paramConfigTablesID As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            paramConfigTablesID.Value = ConfigTablesID
            myCommand.Parameters.Add(paramConfigTablesID)

            Dim paramConfigSPID As New SqlParameter("@ConfigSPID", SqlDbType.Int, 4)
            paramConfigSPID.Value = ConfigSPID
            myCommand.Parameters.Add(paramConfigSPID)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramForce As New SqlParameter("@Force", SqlDbType.Int, 4)
            paramForce.Value = Force
            myCommand.Parameters.Add(paramForce)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' The Object output value is converted to Integer on return; a value that will not
            ' convert throws to the caller.
            Return paramIDConfigSPLink.Value
        End Function


    End Class
End Namespace
