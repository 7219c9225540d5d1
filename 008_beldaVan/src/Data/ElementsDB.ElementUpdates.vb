' Wraps stored procedures that change element rows for a portal, delete a skin, and load or save
' skin records. Each method builds its own SqlConnection from ConnectionString, adds typed
' parameters and runs one procedure, so calls share no state beyond the class's ConnectionString
' and ThrowErrors settings. Update and delete methods return True unless an exception is caught;
' on failure they either hand the exception to RaiseError or publish it through ExceptionManager,
' depending on ThrowErrors. SaveAllSkins loops over SaveSkins, which chooses between AddSkins and
' UpdateSkins by the value of IDSkins and writes a new ID back into the passed object.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Common

Namespace Data

    Partial Public Class ElementsDB
        Inherits Base

        Public Function UpdateElementsBySkinsID(ByVal PortalID As Integer, ByVal SkinsID As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            ' Starts as True and is cleared only in the Catch block, so a call that completes
            ' without an exception always reports success.
            Dim returncode As Boolean = True

            Try

                ' A new connection is made per call and is not shared with any other method, so
                ' these update methods can be called in any order.
                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySkinsID", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramSkinsID As New SqlParameter("@SkinsID", SqlDbType.Int, 4)
                paramSkinsID.Value = SkinsID
                sqlCmd.Parameters.Add(paramSkinsID)

                ' The optional FacesID is always sent, even when left at its default, so the
                ' procedure always receives all three parameters.
                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                ' The connection has to be open before the command runs; ExecuteNonQueryAndClose
                ' is handed the command with its connection already open.
                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                ' ThrowErrors picks the error path: RaiseError(Me, ex) when it is set, otherwise
                ' the exception is published through the Exception Management Application Block
                ' and not raised here.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached only if RaiseError returns or the exception was published, so a caught
                ' failure surfaces to the caller as False.
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        Public Function UpdateElementsByFacesID(ByVal PortalID As Integer, ByVal FacesID As Integer) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByFacesID", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Sends one string and two integers for the header column settings, plus PortalID and
        ''' FacesID, to lgk_UpdateElementsByCHeader. The Center, Left, Right and Footer variants
        ''' below follow the same parameter layout and differ only in procedure and parameter names.
        ''' </summary>
        Public Function UpdateElementsByCHeader(ByVal PortalID As Integer, ByVal ElColHeader As String, ByVal ElColAHeader As Integer, ByVal ElColVHeader As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByCHeader", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                ' The string value is bound as NVarChar with a declared size of 4, the same size
                ' used by the other column variants; the two integer settings follow as Int.
                Dim paramElColHeader As New SqlParameter("@ElColHeader", SqlDbType.NVarChar, 4)
                paramElColHeader.Value = ElColHeader
                sqlCmd.Parameters.Add(paramElColHeader)

                Dim paramElColAHeader As New SqlParameter("@ElColAHeader", SqlDbType.Int, 4)
                paramElColAHeader.Value = ElColAHeader
                sqlCmd.Parameters.Add(paramElColAHeader)

                Dim paramElColVHeader As New SqlParameter("@ElColVHeader", SqlDbType.Int, 4)
                paramElColVHeader.Value = ElColVHeader
                sqlCmd.Parameters.Add(paramElColVHeader)

                ' FacesID defaults to -2 here too, so callers that omit it send the same value as
                ' in the other update methods.
                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Center counterpart of UpdateElementsByCHeader, calling lgk_UpdateElementsByCCenter with
        ''' the same five parameters in the same order.
        ''' </summary>
        Public Function UpdateElementsByCCenter(ByVal PortalID As Integer, ByVal ElColCenter As String, ByVal ElColACenter As Integer, ByVal ElColVCenter As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByCCenter", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElColCenter As New SqlParameter("@ElColCenter", SqlDbType.NVarChar, 4)
                paramElColCenter.Value = ElColCenter
                sqlCmd.Parameters.Add(paramElColCenter)

                Dim paramElColACenter As New SqlParameter("@ElColACenter", SqlDbType.Int, 4)
                paramElColACenter.Value = ElColACenter
                sqlCmd.Parameters.Add(paramElColACenter)

                Dim paramElColVCenter As New SqlParameter("@ElColVCenter", SqlDbType.Int, 4)
                paramElColVCenter.Value = ElColVCenter
                sqlCmd.Parameters.Add(paramElColVCenter)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ' The procedure's effect is not checked; any row count it returns is not read, and
                ' only an exception changes the result.
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Left counterpart of the column updates, calling lgk_UpdateElementsByCLeft with PortalID,
        ''' the string value, the two integers and FacesID.
        ''' </summary>
        Public Function UpdateElementsByCLeft(ByVal PortalID As Integer, ByVal ElColLeft As String, ByVal ElColALeft As Integer, ByVal ElColVLeft As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByCLeft", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElColLeft As New SqlParameter("@ElColLeft", SqlDbType.NVarChar, 4)
                paramElColLeft.Value = ElColLeft
                sqlCmd.Parameters.Add(paramElColLeft)

                Dim paramElColALeft As New SqlParameter("@ElColALeft", SqlDbType.Int, 4)
                paramElColALeft.Value = ElColALeft
                sqlCmd.Parameters.Add(paramElColALeft)

                Dim paramElColVLeft As New SqlParameter("@ElColVLeft", SqlDbType.Int, 4)
                paramElColVLeft.Value = ElColVLeft
                sqlCmd.Parameters.Add(paramElColVLeft)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Right counterpart of the column updates, calling lgk_UpdateElementsByCRight; the result
        ''' is True unless an exception is caught.
        ''' </summary>
        Public Function UpdateElementsByCRight(ByVal PortalID As Integer, ByVal ElColRight As String, ByVal ElColARight As Integer, ByVal ElColVRight As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByCRight", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElColRight As New SqlParameter("@ElColRight", SqlDbType.NVarChar, 4)
                paramElColRight.Value = ElColRight
                sqlCmd.Parameters.Add(paramElColRight)

                Dim paramElColARight As New SqlParameter("@ElColARight", SqlDbType.Int, 4)
                paramElColARight.Value = ElColARight
                sqlCmd.Parameters.Add(paramElColARight)

                Dim paramElColVRight As New SqlParameter("@ElColVRight", SqlDbType.Int, 4)
                paramElColVRight.Value = ElColVRight
                sqlCmd.Parameters.Add(paramElColVRight)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Footer counterpart of the column updates, calling lgk_UpdateElementsByCFooter with the
        ''' same parameter layout as the header version.
        ''' </summary>
        Public Function UpdateElementsByCFooter(ByVal PortalID As Integer, ByVal ElColFooter As String, ByVal ElColAFooter As Integer, ByVal ElColVFooter As Integer, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsByCFooter", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElColFooter As New SqlParameter("@ElColFooter", SqlDbType.NVarChar, 4)
                paramElColFooter.Value = ElColFooter
                sqlCmd.Parameters.Add(paramElColFooter)

                Dim paramElColAFooter As New SqlParameter("@ElColAFooter", SqlDbType.Int, 4)
                paramElColAFooter.Value = ElColAFooter
                sqlCmd.Parameters.Add(paramElColAFooter)

                Dim paramElColVFooter As New SqlParameter("@ElColVFooter", SqlDbType.Int, 4)
                paramElColVFooter.Value = ElColVFooter
                sqlCmd.Parameters.Add(paramElColVFooter)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Sends a single string to lgk_UpdateElementsBySHeader along with PortalID and FacesID.
        ''' The Footer, Left, Center and Right variants below take the same three parameters and
        ''' differ only in procedure and parameter names.
        ''' </summary>
        Public Function UpdateElementsBySHeader(ByVal PortalID As Integer, ByVal ElCSSHeader As String, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySHeader", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                ' Unlike the column methods, this string is bound as NVarChar with a declared size
                ' of 50.
                Dim paramElCSSHeader As New SqlParameter("@ElCSSHeader", SqlDbType.NVarChar, 50)
                paramElCSSHeader.Value = ElCSSHeader
                sqlCmd.Parameters.Add(paramElCSSHeader)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Footer counterpart of UpdateElementsBySHeader, calling lgk_UpdateElementsBySFooter with
        ''' PortalID, the string value and FacesID.
        ''' </summary>
        Public Function UpdateElementsBySFooter(ByVal PortalID As Integer, ByVal ElCSSFooter As String, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySFooter", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElCSSFooter As New SqlParameter("@ElCSSFooter", SqlDbType.NVarChar, 50)
                paramElCSSFooter.Value = ElCSSFooter
                sqlCmd.Parameters.Add(paramElCSSFooter)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Left counterpart of the single-string updates, calling lgk_UpdateElementsBySLeft.
        ''' </summary>
        Public Function UpdateElementsBySLeft(ByVal PortalID As Integer, ByVal ElCSSLeft As String, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySLeft", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElCSSLeft As New SqlParameter("@ElCSSLeft", SqlDbType.NVarChar, 50)
                paramElCSSLeft.Value = ElCSSLeft
                sqlCmd.Parameters.Add(paramElCSSLeft)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Center counterpart of the single-string updates, calling lgk_UpdateElementsBySCenter.
        ''' </summary>
        Public Function UpdateElementsBySCenter(ByVal PortalID As Integer, ByVal ElCSSCenter As String, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySCenter", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElCSSCenter As New SqlParameter("@ElCSSCenter", SqlDbType.NVarChar, 50)
                paramElCSSCenter.Value = ElCSSCenter
                sqlCmd.Parameters.Add(paramElCSSCenter)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Right counterpart of the single-string updates, calling lgk_UpdateElementsBySRight;
        ''' FacesID defaults to -2 as in the other variants.
        ''' </summary>
        Public Function UpdateElementsBySRight(ByVal PortalID As Integer, ByVal ElCSSRight As String, Optional ByVal FacesID As Integer = -2) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_UpdateElementsBySRight", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                paramPortalID.Value = PortalID
                sqlCmd.Parameters.Add(paramPortalID)

                Dim paramElCSSRight As New SqlParameter("@ElCSSRight", SqlDbType.NVarChar, 50)
                paramElCSSRight.Value = ElCSSRight
                sqlCmd.Parameters.Add(paramElCSSRight)

                Dim paramFacesID As New SqlParameter("@FacesID", SqlDbType.Int, 4)
                paramFacesID.Value = FacesID
                sqlCmd.Parameters.Add(paramFacesID)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Deletes through lgk_DeleteSkins using only the skin ID. Like the update methods, it
        ''' returns True when no exception is caught, whether or not a row matched that ID.
        ''' </summary>
        Public Function DeleteSkins( _
            ByVal IDSkins As Integer _
            ) As Boolean

            Dim sqlCmd As SqlCommand

            Dim returncode As Boolean = True

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_DeleteSkins", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
                paramIDSkins.Value = IDSkins
                sqlCmd.Parameters.Add(paramIDSkins)

                sqlConnection.Open()
                ExecuteNonQueryAndClose(sqlCmd)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                returncode = False
            Finally

            End Try

            Return returncode

        End Function

        ''' <summary>
        ''' Saves each skin in the array through SaveSkins and returns how many saves produced a
        ''' positive ID. For example, with three skins where the second fails and SaveSkins returns
        ''' 0, the result is 2. An empty array returns 0.
        ''' </summary>
        Public Function SaveAllSkins(ByRef objSkins() As beldaVan.Transport.Skins) As Integer

            ' A missing array is reported as -1, which is distinct from 0 for an empty array or
            ' for saves that all failed.
            If objSkins Is Nothing Then
                Return -1
            End If

            Dim objSkin As beldaVan.Transport.Skins
            Dim counter As Integer = 0

            Try

                ' Skins is a reference type, so when SaveSkins writes a new IDSkins after an
                ' insert, the change shows up in the caller's array element. Nothing elements make
                ' SaveSkins return 0 and are not counted.
                For Each objSkin In objSkins
                    ' Only a positive ID counts as a save; SaveSkins returns 0 both for a Nothing
                    ' element and for a failed update.
                    If (SaveSkins(objSkin) > 0) Then
                        counter += 1
                    End If
                Next

            Catch ex As Exception
                ' SaveSkins handles its own exceptions, so this block only sees what escapes it.
                ' In that case the loop stops and the count reached so far is returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally

            End Try

            Return counter

        End Function

        ''' <summary>
        ''' Loads one skin by ID into a Transport.Skins object. Returns Nothing when the procedure
        ''' yields no row or on error.
        ''' </summary>
        Public Function GetSingleSkinsOBJ( _
            ByVal IDSkins As Integer _
            ) As beldaVan.Transport.Skins

            ' Stays Nothing unless a row is read, so an empty result gives Nothing instead of an
            ' empty object.
            Dim objSkins As beldaVan.Transport.Skins = Nothing

            Dim sqlCmd As SqlCommand = Nothing
            Dim sqlDR As SqlDataReader = Nothing

            Try

                Dim sqlConnection As New SqlConnection(ConnectionString)
                sqlCmd = New SqlCommand("lgk_GetSingleSkins", sqlConnection)
                sqlCmd.CommandType = CommandType.StoredProcedure

                Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
                paramIDSkins.Value = IDSkins
                sqlCmd.Parameters.Add(paramIDSkins)

                sqlConnection.Open()
                ' CommandBehavior.CloseConnection ties the connection to the reader, so closing
                ' the reader also closes the connection.
                sqlDR = sqlCmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not sqlDR Is Nothing Then
                    ' Only the first row is read; any further rows returned by lgk_GetSingleSkins
                    ' are ignored.
                    If sqlDR.Read Then
                        objSkins = New beldaVan.Transport.Skins()
                        ' The direct CInt, CDate and CStr casts throw on a DBNull column. That
                        ' exception goes to the Catch block, which returns Nothing even though a
                        ' row was found.
                        objSkins.IDSkins = CInt(sqlDR("IDSkins"))
                        objSkins.CreatedByUsersID = CInt(sqlDR("CreatedByUsersID"))
                        objSkins.CreatedDate = CDate(sqlDR("CreatedDate"))
                        objSkins.Title = CStr(sqlDR("Title"))
                        objSkins.Description = CStr(sqlDR("Description"))
                        objSkins.BackgroundColor = CStr(sqlDR("BackgroundColor"))
                        objSkins.PortalID = CInt(sqlDR("PortalID"))
                        objSkins.CssPath = CStr(sqlDR("CssPath"))
                        objSkins.Release = CInt(sqlDR("Release"))
                        objSkins.LastUpdated = CDate(sqlDR("LastUpdated"))
                        objSkins.TextColor = CStr(sqlDR("TextColor"))
                        objSkins.NeutralColor = CStr(sqlDR("NeutralColor"))
                        objSkins.ShadeColor = CStr(sqlDR("ShadeColor"))
                        objSkins.BorderColor = CStr(sqlDR("BorderColor"))
                        objSkins.SelectColor = CStr(sqlDR("SelectColor"))
                        objSkins.imgFile = CStr(sqlDR("imgFile"))
                    End If
                End If

                ' Closes the reader on the normal path; the Finally block closes it again, and
                ' closing an already closed SqlDataReader does nothing.
                If Not sqlDR Is Nothing Then
                    sqlDR.Close()
                End If

            Catch ex As Exception

                ' On error the object is reset to Nothing, so a partly filled Skins is never
                ' returned.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                objSkins = Nothing

            Finally
                If Not sqlDR Is Nothing Then sqlDR.Close()
                ' sqlCmd is set before anything that can fail, so this also covers a failure in
                ' Open or ExecuteReader that occurs before a reader exists.
                If Not sqlCmd Is Nothing Then sqlCmd.Connection.Close()
            End Try

            Return objSkins

        End Function

        ''' <summary>
        ''' Runs the same lgk_GetSingleSkins procedure as GetSingleSkinsOBJ but returns the raw
        ''' result as a DataSet, filled by a SqlDataAdapter without any column mapping.
        ''' </summary>
        Public Function GetSingleSkinsDS( _
            ByVal IDSkins As Integer _
            ) As DataSet

            Dim sqlConnection As SqlConnection

            Try

                sqlConnection = New SqlConnection(ConnectionString)

                Dim sqlDA As New SqlDataAdapter("lgk_GetSingleSkins", sqlConnection)
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramIDSkins As New SqlParameter("@IDSkins", SqlDbType.Int, 4)
                paramIDSkins.Value = IDSkins
                sqlDA.SelectCommand.Parameters.Add(paramIDSkins)

                Dim dsSkins As New DataSet()
                ' Fill opens the connection itself if it is closed and closes it again afterwards,
                ' so no Open call is needed before this line.
                sqlDA.Fill(dsSkins)
                ' Fill has already closed the connection it opened, so this call has no further
                ' effect on that path.
                Call sqlConnection.Close()

                Return dsSkins

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' On error a DataSet holding one empty table named blank is returned instead of
                ' Nothing, so a caller can still read Tables(0) and find no rows.
                Dim dsError As New DataSet()
                Call dsError.Tables.Add(New DataTable("blank"))
                Return dsError
            Finally

            End Try

        End Function

        ''' <summary>
        ''' Inserts or updates a skin depending on IDSkins and returns the skin's ID, or 0 when
        ''' nothing was saved. The object is changed in place after an insert.
        ''' </summary>
        Public Function SaveSkins( _
            ByRef objSkins As beldaVan.Transport.Skins _
            ) As Integer

            Dim objID As Integer = 0

            ' A Nothing argument returns 0 without touching the database.
            If objSkins Is Nothing Then
                Return objID
            End If

            Try

                ' Zero or a negative ID marks a skin not yet stored. For example, a skin with
                ' IDSkins 0 whose AddSkins call returns 17 gets IDSkins set to 17, and 17 is
                ' returned.
                If objSkins.IDSkins <= 0 Then

                    objID = AddSkins( _
                        objSkins.CreatedByUsersID, _
                        objSkins.CreatedDate, _
                        objSkins.Title, _
                        objSkins.Description, _
                        objSkins.BackgroundColor, _
                        objSkins.PortalID, _
                        objSkins.CssPath, _
                        objSkins.Release, _
                        objSkins.TextColor, _
                        objSkins.NeutralColor, _
                        objSkins.ShadeColor, _
                        objSkins.BorderColor, _
                        objSkins.SelectColor, _
                        objSkins.imgFile _
                        )

                    ' Whatever AddSkins returns is written back into the object. If that value is
                    ' positive, a later SaveSkins call on the same object takes the update branch
                    ' instead of inserting again.
                    objSkins.IDSkins = objID
                Else
                    ' UpdateSkins reports success as a Boolean. A skin with IDSkins 5 returns 5
                    ' when the update succeeds and 0 when it returns False.
                    If UpdateSkins( _
                        objSkins.IDSkins, _
                        objSkins.CreatedByUsersID, _
                        objSkins.CreatedDate, _
                        objSkins.Title, _
                        objSkins.Description, _
                        objSkins.BackgroundColor, _
                        objSkins.PortalID, _
                        objSkins.CssPath, _
                        objSkins.Release, _
                        objSkins.TextColor, _
                        objSkins.NeutralColor, _
                        objSkins.ShadeColor, _
                        objSkins.BorderColor, _
                        objSkins.SelectColor, _
                        objSkins.imgFile _
                        ) Then
                        ' The existing ID is returned unchanged; an update never assigns a new ID.
                        objID = objSkins.IDSkins
                    End If
                End If

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any caught exception gives 0, which SaveAllSkins treats as a failed save. An
                ' exception after AddSkins has returned can leave IDSkins already updated on the
                ' object.
                objID = 0
            Finally

            End Try

            ' The single exit returns the ID: positive after a successful insert or update,
            ' otherwise 0.
            Return objID

        End Function

    End Class

End Namespace
