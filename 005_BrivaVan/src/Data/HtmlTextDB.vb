' Reads and writes HTML text records in SQL Server, opening a new SqlConnection from the inherited
' connection string for every database call. Most calls run a named stored procedure; GetAllHTML
' instead builds a SELECT as text and sends it through a pass-through procedure. The object-level
' methods sit on top of the parameter-level ones: SaveAllHtmlText loops over SaveHtmlText, which
' picks AddHtmlText or the full UpdateHtmlText by the record's ID, and GetHtmlTextOBJ maps rows
' from GetHtmlTextDS into HtmlText objects. Most methods share one error pattern: with ThrowErrors
' set the exception goes to RaiseError; otherwise it is published to the exception manager and a
' fallback value (False, 0, Nothing or an empty DataSet) is returned. The reader-returning
' methods, GetHtmlTextDS and GetAllHTML have no handler, so their exceptions reach the caller.
Imports System.Data.SqlClient
Imports System.ComponentModel

Namespace Data

    ''' <summary>
    ''' Construction fails unless the license provider named in the attribute grants a license,
    ''' because the constructor calls LicenseManager.Validate, which throws a LicenseException when
    ''' validation fails.
    ''' </summary>
    <LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class HtmlTextDB
        Inherits beldaVan.Data.Base

#Region "License"

        ''' <summary>
        ''' The license granted in the constructor, held for the object's lifetime and released in
        ''' Dispose.
        ''' </summary>
        Private _license As License = Nothing

        ''' <summary>
        ''' Releases the license only on an explicit dispose (disposing True). Setting the field to
        ''' Nothing afterward stops a second call from disposing it again.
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

        ''' <summary>
        ''' The connection string goes to the base class, which exposes it as mConnection to every
        ''' method here. The license check runs after base construction, so a failed check throws
        ''' before any database call can be made.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            _license = LicenseManager.Validate(GetType(HtmlTextDB), Me)
        End Sub

        ''' <summary>
        ''' Deletes one record by ID through lgk_DeleteHtmlText. Returns True whenever the procedure
        ''' runs without an exception. Rows affected are not checked, so an ID that matches nothing
        ''' still yields True; False comes only from the catch path.
        ''' </summary>
        Public Function DeleteHtmlText(ByVal IDHtmlText As Integer) As Boolean

            Const cSource As String = "[HTMLText.Data.DeleteHtmlText]"
            DeleteHtmlText = True

            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_DeleteHtmlText", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                ' Using disposes the connection even if ExecuteNonQuery throws, so the connection
                ' is not left open on the failure path.
                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using

            Catch ex As System.Exception
                ' With ThrowErrors set, the exception is handed to the base RaiseError. Otherwise
                ' it is published through the exception manager, and the method falls through to
                ' its fallback return.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves each element through SaveHtmlText and counts how many came back with an ID above
        ''' zero. A Nothing array returns -1, which keeps it apart from an empty array, which
        ''' returns 0. Nothing elements and failed saves are skipped without notice; for example,
        ''' three items where the second fails give 2. Because SaveHtmlText writes new IDs back onto
        ''' the objects, the caller's array holds the inserted IDs afterward.
        ''' </summary>
        Public Function SaveAllHtmlText(ByRef objHtmlText() As BrivaVan.Transport.HtmlText) As Integer
            Const cSource As String = "[HTML.Data.SaveAllHtmlText]"
            If objHtmlText Is Nothing Then Return -1
            Dim intRecordsProcessed As Integer = 0
            Try
                ' Each SaveHtmlText call catches its own exceptions, so one failed item does not
                ' stop the loop. Only an error outside those calls reaches the catch below, which
                ' then returns the count reached so far.
                For Each mHtmlText As BrivaVan.Transport.HtmlText In objHtmlText
                    If SaveHtmlText(mHtmlText) > 0 Then intRecordsProcessed += 1
                Next
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return intRecordsProcessed
        End Function

        ''' <summary>
        ''' Loads one record into an HtmlText object via lgk_GetSingleHtmlText. Only the first row
        ''' is read. Returns Nothing when the procedure yields no rows or when any step fails.
        ''' </summary>
        Public Function GetSingleHtmlTextOBJ(ByVal IDHtmlText As Integer) As BrivaVan.Transport.HtmlText
            Const cSource As String = "[ HTMLText.Data.GetSingleHtmlText ]"
            Dim mHtmlText As BrivaVan.Transport.HtmlText = Nothing
            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_GetSingleHtmlText", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                Dim mRet As SqlDataReader
                mConn.Open()
                ' With CloseConnection, closing the reader also closes the connection, so End
                ' Using releases both.
                mRet = mComm.ExecuteReader(CommandBehavior.CloseConnection)
                Using mRet

                ' Each column is read by name, so a column missing from the procedure's result set
                ' throws at run time and ends in the catch, not at compile time.
                If Not mRet Is Nothing AndAlso mRet.Read() Then
                    mHtmlText = New BrivaVan.Transport.HtmlText
                    mHtmlText.IDHtmlText = mRet("IDHtmlText")
                    mHtmlText.CreatedByUsersID = mRet("CreatedByUsersID")
                    mHtmlText.OwnerUserID = mRet("OwnerUserID")
                    mHtmlText.CreatedDate = mRet("CreatedDate")
                    mHtmlText.Title = mRet("Title")
                    mHtmlText.DesktopHtml = mRet("DesktopHtml")
                    mHtmlText.MobileSummary = mRet("MobileSummary")
                    mHtmlText.MobileDetails = mRet("MobileDetails")
                    mHtmlText.PortalID = mRet("PortalID")
                    mHtmlText.Release = mRet("Release")
                    mHtmlText.LastUpdated = mRet("LastUpdated")
                    mHtmlText.HTMLTypeID = mRet("HTMLTypeID")
                    mHtmlText.SuggestedFlag = mRet("SuggestedFlag")
                    mHtmlText.AutoActivate = mRet("AutoActivate")
                    mHtmlText.cssContainer = mRet("cssContainer")
                End If
                End Using
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Clears a partly filled object, so a failure during the mapping returns Nothing
                ' rather than a half-populated record.
                mHtmlText = Nothing
            End Try
            Return mHtmlText
        End Function

        ''' <summary>
        ''' Runs the same procedure as GetSingleHtmlTextOBJ but returns the raw result as a DataSet.
        ''' Fill opens the closed connection and closes it again when done, so the explicit Close
        ''' below finds it already closed.
        ''' </summary>
        Public Function GetSingleHtmlTextDS(ByVal IDHtmlText As Integer) As DataSet
            Const cSource As String = "[ HTMLText.Data.GetSingleHtmlText ]"
            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mDA As New SqlDataAdapter("lgk_GetSingleHtmlText", mConn)
                mDA.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mDA.SelectCommand.Parameters.Add(prmIDHtmlText)

                Dim mDS As New DataSet()
                mDA.Fill(mDS)
                mConn.Close()
                Return mDS
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the caller still gets a DataSet holding one empty table named
                ' "blank". Code that reads Tables(0) then finds a table with no rows instead of
                ' failing on an empty Tables collection.
                Dim mDS As New DataSet()
                mDS.Tables.Add(New DataTable("blank"))
                Return mDS
            End Try
        End Function

        ''' <summary>
        ''' Inserts or updates depending on the ID. Zero or negative means a new record: AddHtmlText
        ''' runs and its new ID is written back onto the object. A positive ID runs the full
        ''' UpdateHtmlText. Returns the record's ID on success, and 0 on failure or Nothing input.
        ''' Example: an object with ID 0 that the procedure stores as 57 returns 57 and now carries
        ''' 57; an update of ID 12 returns 12 or 0.
        ''' </summary>
        Public Function SaveHtmlText(ByRef objHtmlText As BrivaVan.Transport.HtmlText) As Integer
            Dim success As Integer = 0
            If objHtmlText Is Nothing Then Return success
            Try
                If objHtmlText.IDHtmlText <= 0 Then
                    success = AddHtmlText(objHtmlText.CreatedByUsersID, objHtmlText.OwnerUserID, objHtmlText.CreatedDate, objHtmlText.Title, objHtmlText.DesktopHtml, objHtmlText.MobileSummary, objHtmlText.MobileDetails, objHtmlText.PortalID, objHtmlText.Release, objHtmlText.HTMLTypeID, objHtmlText.SuggestedFlag, objHtmlText.AutoActivate, objHtmlText.cssContainer)
                    ' A failed insert returns 0, and that 0 is written back too, so the object
                    ' stays marked as new and a later save tries the insert again.
                    objHtmlText.IDHtmlText = success
                Else
                    ' The object's LastUpdated is not passed here, because UpdateHtmlText stamps
                    ' that column itself.
                    If UpdateHtmlText(objHtmlText.IDHtmlText, objHtmlText.CreatedByUsersID, objHtmlText.OwnerUserID, objHtmlText.CreatedDate, objHtmlText.Title, objHtmlText.DesktopHtml, objHtmlText.MobileSummary, objHtmlText.MobileDetails, objHtmlText.PortalID, objHtmlText.Release, objHtmlText.HTMLTypeID, objHtmlText.SuggestedFlag, objHtmlText.AutoActivate, objHtmlText.cssContainer) Then success = objHtmlText.IDHtmlText
                End If
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                success = 0
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Returns the rows from GetHtmlTextDS as an array of HtmlText objects, one per row in
        ''' table order. An empty result returns Nothing rather than a zero-length array, so callers
        ''' must test for Nothing before looping. PortalID is passed through unchanged and defaults
        ''' to -1.
        ''' </summary>
        Public Function GetHtmlTextOBJ(Optional ByVal PortalID As Integer = -1) As BrivaVan.Transport.HtmlText()
            Const cSource As String = "[ HtmlText.Data.GetHtmlText ]"
            Try
                Dim mRet As DataSet = GetHtmlTextDS(PortalID)
                Dim mDV As New DataView(mRet.Tables(0))
                If mDV.Count > 0 Then
                    ' A VB array size is its upper index, so Count - 1 gives exactly Count slots;
                    ' for example, 3 rows make indexes 0 to 2.
                    Dim colHtmlText(mDV.Count - 1) As BrivaVan.Transport.HtmlText
                    Dim intRow As Integer = 0
                    For Each drvList As DataRowView In mDV
                        ' The columns are passed by position, not by name. If the HtmlText
                        ' constructor's parameter order changes, this argument list must be
                        ' reordered to match; note LastUpdated sits between Release and
                        ' HTMLTypeID.
                        colHtmlText(intRow) = New BrivaVan.Transport.HtmlText(drvList.Item("IDHtmlText"), drvList.Item("CreatedByUsersID"), drvList.Item("OwnerUserID"), drvList.Item("CreatedDate"), drvList.Item("Title"), drvList.Item("DesktopHtml"), drvList.Item("MobileSummary"), drvList.Item("MobileDetails"), drvList.Item("PortalID"), drvList.Item("Release"), drvList.Item("LastUpdated"), drvList.Item("HTMLTypeID"), drvList.Item("SuggestedFlag"), drvList.Item("AutoActivate"), drvList.Item("cssContainer"))
                        intRow = intRow + 1
                    Next
                    Return colHtmlText
                Else
                    Return Nothing
                End If
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddHtmlText(ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, Optional ByVal DesktopHtml As String = "", Optional ByVal MobileSummary As String = "", Optional ByVal MobileDetails As String = "", Optional ByVal PortalID As Integer = 0, Optional ByVal Release As Integer = 0, Optional ByVal HTMLTypeID As Integer = 0, Optional ByVal SuggestedFlag As Integer = 0, Optional ByVal AutoActivate As Boolean = False, Optional ByVal cssContainer As String = "") As Integer
            Const cSource As String = "[HTMLText.Data.AddHtmlText]"
            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_AddHtmlText", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                ' An output-only parameter: no value is sent, the procedure fills it, and it is
                ' read after ExecuteNonQuery.
                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Direction = ParameterDirection.Output
                mComm.Parameters.Add(prmIDHtmlText)

                Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                prmCreatedByUsersID.Value = CreatedByUsersID
                mComm.Parameters.Add(prmCreatedByUsersID)

                Dim prmOwnerUserID As New SqlParameter("@OwnerUserID", SqlDbType.Int, 4)
                prmOwnerUserID.Value = OwnerUserID
                mComm.Parameters.Add(prmOwnerUserID)

                Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                prmCreatedDate.Value = CreatedDate
                mComm.Parameters.Add(prmCreatedDate)

                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                prmTitle.Value = Title
                mComm.Parameters.Add(prmTitle)

                ' 1073741823 is the largest character count an nvarchar(max) value can hold, so
                ' DesktopHtml is not cut to a fixed length here.
                Dim prmDesktopHtml As New SqlParameter("@DesktopHtml", SqlDbType.NVarChar, 1073741823)
                prmDesktopHtml.Value = DesktopHtml
                mComm.Parameters.Add(prmDesktopHtml)

                Dim prmMobileSummary As New SqlParameter("@MobileSummary", SqlDbType.NVarChar, 300)
                prmMobileSummary.Value = MobileSummary
                mComm.Parameters.Add(prmMobileSummary)

                Dim prmMobileDetails As New SqlParameter("@MobileDetails", SqlDbType.NVarChar, 1073741823)
                prmMobileDetails.Value = MobileDetails
                mComm.Parameters.Add(prmMobileDetails)

                Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID
                mComm.Parameters.Add(prmPortalID)

                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                mComm.Parameters.Add(prmRelease)

                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                prmLastUpdated.Value = Date.Today
                mComm.Parameters.Add(prmLastUpdated)

                Dim prmHTMLTypeID As New SqlParameter("@HTMLTypeID", SqlDbType.Int, 4)
                prmHTMLTypeID.Value = HTMLTypeID
                mComm.Parameters.Add(prmHTMLTypeID)

                Dim prmSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
                prmSuggestedFlag.Value = SuggestedFlag
                mComm.Parameters.Add(prmSuggestedFlag)

                Dim prmAutoActivate As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                ' Converts the Boolean to 0 or 1. CInt(True) is -1 in Visual Basic, so Math.Abs
                ' turns it into 1, and False stays 0.
                prmAutoActivate.Value = Math.Abs(CInt(AutoActivate))
                mComm.Parameters.Add(prmAutoActivate)

                Dim prmcssContainer As New SqlParameter("@cssContainer", SqlDbType.NVarChar, 50)
                prmcssContainer.Value = cssContainer
                mComm.Parameters.Add(prmcssContainer)

                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using
                ' Output values are filled in once ExecuteNonQuery returns, so they can still be
                ' read after the Using block has closed the connection. If the procedure leaves
                ' the value as DBNull, the conversion throws and the method returns 0 through the
                ' catch.
                Return CType(prmIDHtmlText.Value, Integer)

            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Overwrites every listed column of an existing record through lgk_UpdateHtmlText.
        ''' CreatedDate and the user IDs are sent as given, so callers must pass the stored values
        ''' to keep them. Returns True unless an exception occurs; rows affected are not checked.
        ''' LastUpdated is stamped with Date.Today, a date with no time part, unlike the short
        ''' overload, which uses Now.
        ''' </summary>
        Public Function UpdateHtmlText(ByVal IDHtmlText As Integer, ByVal CreatedByUsersID As Integer, ByVal OwnerUserID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal DesktopHtml As String, ByVal MobileSummary As String, ByVal MobileDetails As String, ByVal PortalID As Integer, ByVal Release As Integer, ByVal HTMLTypeID As Integer, ByVal SuggestedFlag As Integer, ByVal AutoActivate As Boolean, ByVal cssContainer As String) As Boolean

            Const cSource As String = "[HTMLText.Data.UpdateHtmlText]"
            UpdateHtmlText = True

            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_UpdateHtmlText", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                Dim prmCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                prmCreatedByUsersID.Value = CreatedByUsersID
                mComm.Parameters.Add(prmCreatedByUsersID)

                Dim prmOwnerUserID As New SqlParameter("@OwnerUserID", SqlDbType.Int, 4)
                prmOwnerUserID.Value = OwnerUserID
                mComm.Parameters.Add(prmOwnerUserID)

                Dim prmCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                prmCreatedDate.Value = CreatedDate
                mComm.Parameters.Add(prmCreatedDate)

                Dim prmTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                prmTitle.Value = Title
                mComm.Parameters.Add(prmTitle)

                Dim prmDesktopHtml As New SqlParameter("@DesktopHtml", SqlDbType.NVarChar, 1073741823)
                prmDesktopHtml.Value = DesktopHtml
                mComm.Parameters.Add(prmDesktopHtml)

                Dim prmMobileSummary As New SqlParameter("@MobileSummary", SqlDbType.NVarChar, 300)
                prmMobileSummary.Value = MobileSummary
                mComm.Parameters.Add(prmMobileSummary)

                Dim prmMobileDetails As New SqlParameter("@MobileDetails", SqlDbType.NVarChar, 1073741823)
                prmMobileDetails.Value = MobileDetails
                mComm.Parameters.Add(prmMobileDetails)

                Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                prmPortalID.Value = PortalID
                mComm.Parameters.Add(prmPortalID)

                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Value = Release
                mComm.Parameters.Add(prmRelease)

                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                prmLastUpdated.Value = Date.Today
                mComm.Parameters.Add(prmLastUpdated)

                Dim prmHTMLTypeID As New SqlParameter("@HTMLTypeID", SqlDbType.Int, 4)
                prmHTMLTypeID.Value = HTMLTypeID
                mComm.Parameters.Add(prmHTMLTypeID)

                Dim prmSuggestedFlag As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
                prmSuggestedFlag.Value = SuggestedFlag
                mComm.Parameters.Add(prmSuggestedFlag)

                Dim prmAutoActivate As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                prmAutoActivate.Value = Math.Abs(CInt(AutoActivate))
                mComm.Parameters.Add(prmAutoActivate)

                Dim prmcssContainer As New SqlParameter("@cssContainer", SqlDbType.NVarChar, 50)
                prmcssContainer.Value = cssContainer
                mComm.Parameters.Add(prmcssContainer)

                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using

            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' A short overload for content edits. It sends only the ID, DesktopHtml, cssContainer,
        ''' AutoActivate and a LastUpdated of Now (date and time) to lgk_UpdateHtmlTextShort, and
        ''' leaves every other column to that procedure. Returns True unless an exception occurs.
        ''' </summary>
        Public Function UpdateHtmlText(ByVal IDHtmlText As Integer, ByVal DesktopHtml As String, ByVal cssContainer As String, ByVal AutoActivate As Boolean) As Boolean

            Const cSource As String = "[HTMLText.Data.UpdateHtmlText]"
            UpdateHtmlText = True

            Try

                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_UpdateHtmlTextShort", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                ' Sent as NText with no size, whereas the full update sends the same column as a
                ' sized NVarChar.
                Dim prmDesktopHtml As New SqlParameter("@DesktopHtml", SqlDbType.NText)
                prmDesktopHtml.Value = DesktopHtml
                mComm.Parameters.Add(prmDesktopHtml)

                Dim prmcssContainer As New SqlParameter("@cssContainer", SqlDbType.NVarChar, 50)
                prmcssContainer.Value = cssContainer
                mComm.Parameters.Add(prmcssContainer)

                Dim prmAutoActivate As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                prmAutoActivate.Value = Math.Abs(CInt(AutoActivate))
                mComm.Parameters.Add(prmAutoActivate)

                Dim prmLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                prmLastUpdated.Value = Now
                mComm.Parameters.Add(prmLastUpdated)

                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using

            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Asks lgk_FlipHtmlTextRelease to change one record's release state and returns the
        ''' resulting Release value from the output parameter; the procedure decides that value. 0
        ''' is returned both on failure and when the resulting Release is 0, so the result alone
        ''' cannot tell those apart.
        ''' </summary>
        Public Function FlipHtmlTextRelease(ByVal IDHtmlText As Integer) As Integer
            Const cSource As String = "[HTMLText.Data.FlipHtmlTextRelease]"
            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_FlipHtmlTextRelease", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                prmRelease.Direction = ParameterDirection.Output
                mComm.Parameters.Add(prmRelease)

                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using

                Return CType(prmRelease.Value, Integer)
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        Public Function CopyHtmlText(ByVal IDHtmlText As Integer) As Integer
            Const cSource As String = "[HTMLText.Data.CopyHtmlText]"
            Try
                Dim mConn As New SqlConnection(mConnection)
                Dim mComm As New SqlCommand("lgk_CopyHtmlText", mConn)
                mComm.CommandType = CommandType.StoredProcedure

                Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
                prmIDHtmlText.Value = IDHtmlText
                mComm.Parameters.Add(prmIDHtmlText)

                Dim prmNew_IDHtmlText As New SqlParameter("@New_IDHtmlText", SqlDbType.Int, 4)
                prmNew_IDHtmlText.Direction = ParameterDirection.Output
                mComm.Parameters.Add(prmNew_IDHtmlText)

                Using mConn
                    mConn.Open()
                    mComm.ExecuteNonQuery()
                End Using

                Return CType(prmNew_IDHtmlText.Value, Integer)
            Catch ex As System.Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns a reader over lgk_GetHtmlText for the given portal, with PortalID defaulting to
        ''' -1. The connection is not wrapped in Using because it must stay open for as long as the
        ''' returned reader is read. Exceptions are not caught here.
        ''' </summary>
        Public Function GetHtmlTextSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            Dim mConn As New SqlConnection(mConnection)
            Dim mComm As New SqlCommand("lgk_GetHtmlText", mConn)
            mComm.CommandType = CommandType.StoredProcedure

            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            mComm.Parameters.Add(prmPortalID)

            mConn.Open()
            Return ExecuteReaderOrClose(mComm)
        End Function

        ''' <summary>
        ''' Runs the same procedure as GetHtmlTextSR but fills a DataSet. With no handler,
        ''' exceptions from Fill reach the caller; GetHtmlTextOBJ catches them in its own handler.
        ''' </summary>
        Public Function GetHtmlTextDS(Optional ByVal PortalID As Integer = -1) As DataSet
            Dim mConn As New SqlConnection(mConnection)
            Dim mDA As New SqlDataAdapter("lgk_GetHtmlText", mConn)
            mDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim prmPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            prmPortalID.Value = PortalID
            mDA.SelectCommand.Parameters.Add(prmPortalID)

            Dim mDS As New DataSet()
            mDA.Fill(mDS)
            mConn.Close()
            Return mDS
        End Function

        ''' <summary>
        ''' The reader form of the lgk_GetSingleHtmlText query. The connection opened here stays
        ''' with the returned reader, so the caller holds an open reader when this returns.
        ''' </summary>
        Public Function GetSingleHtmlText(ByVal IDHtmlText As Integer) As SqlDataReader

            Dim mConn As New SqlConnection(mConnection)
            Dim mComm As New SqlCommand("lgk_GetSingleHtmlText", mConn)
            mComm.CommandType = CommandType.StoredProcedure

            Dim prmIDHtmlText As New SqlParameter("@IDHtmlText", SqlDbType.Int, 4)
            prmIDHtmlText.Value = IDHtmlText
            mComm.Parameters.Add(prmIDHtmlText)

            mConn.Open()
            Return ExecuteReaderOrClose(mComm)

        End Function

        ''' <summary>
        ''' Returns a reader over lgk_GetSingleHTMLShort for one record. GroupType defaults to -1
        ''' and is passed through unchanged.
        ''' </summary>
        Public Function GetSingleHTMLShort(ByVal IDHTMLText As Integer, Optional ByVal GroupType As Integer = -1) As SqlDataReader
            Dim mConn As New SqlConnection(mConnection)
            Dim mComm As New SqlCommand("lgk_GetSingleHTMLShort", mConn)
            mComm.CommandType = CommandType.StoredProcedure

            Dim prmIDHTMLText As New SqlParameter("@IDHTMLText", SqlDbType.Int, 4)
            prmIDHTMLText.Value = IDHTMLText
            mComm.Parameters.Add(prmIDHTMLText)

            Dim prmGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
            prmGroupType.Value = GroupType
            mComm.Parameters.Add(prmGroupType)

            mConn.Open()
            Return ExecuteReaderOrClose(mComm)
        End Function

        ''' <summary>
        ''' Builds a SELECT statement as text, runs it through the SQLPassThrough procedure and
        ''' returns the rows as a DataSet. With NumberofRecs 0 every HTMLText column comes back;
        ''' otherwise the TOP N rows come back as DbComboText/DbComboValue pairs. The GlobalTypes
        ''' filters always apply, while each HTMLText filter is added only when its argument asks
        ''' for it. Exceptions reach the caller.
        ''' </summary>
        Public Function GetAllHTML(ByVal GroupTypeValue As Integer, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ShowStatus As Boolean = False, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim strQuery As String = ""

            Dim mConn As New SqlConnection(mConnection)
            Dim mDA As New SqlDataAdapter("SQLPassThrough", mConn)
            mDA.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim prmQuery As New SqlParameter("@Query", SqlDbType.NText)
            ' NumberofRecs 0 means no TOP limit and all columns, not zero rows.
            If NumberofRecs = 0 Then
                strQuery &= "SELECT HTMLText.* "
            Else
                If ShowStatus = False Then
                    strQuery &= "SELECT TOP " & NumberofRecs & _
                                    " HTMLText.Title AS DbComboText, " & _
                                            "HTMLText.IDHTMLText AS DbComboValue "
                Else
                    ' With ShowStatus set, the label gets a prefix from Release: 0 gives "(Off) ",
                    ' 1 gives "(Int) " and any other value "(Ext) ". The prefix is followed by
                    ' GlobalTypes.aValue, a space and the title; for example, Release 1, aValue
                    ' "News" and title "Spring" give "(Int) News Spring".
                    strQuery &= "SELECT TOP " & NumberofRecs & " CASE HTMLText.Release WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + HTMLText.Title AS DbComboText, " & _
                                            "HTMLText.IDHTMLText AS DbComboValue "
                End If
            End If

            ' Every clause ends with "AND ", so the next one can be appended without checking what
            ' came before. The GlobalTypes filters use PortalID and GroupTypeValue even when
            ' PortalID is -1. Because the WHERE tests GlobalTypes columns, HTMLText rows with no
            ' matching type fail those tests and are left out despite the outer join.
            strQuery &= "FROM HTMLText " & _
                             "LEFT OUTER JOIN GlobalTypes ON HTMLText.HTMLTypeID = GlobalTypes.aNumber " & _
                                "WHERE (GlobalTypes.Release <> 0) AND (GlobalTypes.PortalID  = " & PortalID & ") AND (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "

            If ListTypeID > -1 Then strQuery &= "(HTMLText.HTMLTypeID = " & ListTypeID & ") AND "
            ' For a specific portal, records with PortalID -1 are returned along with that
            ' portal's own records.
            If PortalID > -1 Then strQuery &= "((HTMLText.PortalID = -1) OR (HTMLText.PortalID = " & PortalID & ")) AND "
            ' With ShowAll False, rows whose Release is 0 are left out.
            If ShowAll = False Then strQuery &= "(HTMLText.Release <> 0) AND "

            ' A nonzero Length converts to True. The title filter is a prefix match, and single
            ' quotes are doubled to stay inside the SQL literal; for example, O'Brien becomes
            ' N'O''Brien%'.
            If [Partial].Length Then
                strQuery &= "(HTMLText.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
            Else
                ' With no title filter, the trailing "AND " (four characters) is cut off. For
                ' example, "... (HTMLText.Release <> 0) AND " becomes "... (HTMLText.Release <> 0)
                ' ", which ORDER BY then follows. Since every earlier clause ends in "AND ", this
                ' cut always removes exactly that connector.
                strQuery = Microsoft.VisualBasic.Left(strQuery, strQuery.Length - 4)
            End If
            strQuery &= " ORDER BY HTMLText.Title"

            ' The whole statement goes in as one NText parameter value. The integer arguments were
            ' joined into the text directly, so they are not sent as separate parameters.
            prmQuery.Value = strQuery
            mDA.SelectCommand.Parameters.Add(prmQuery)

            Dim mDS As New DataSet()
            mDA.Fill(mDS)
            mConn.Close()
            Return mDS
        End Function

    End Class

End Namespace
