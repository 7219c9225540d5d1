' Data-access layer for glossary lists, glossary entries and glossary links. Almost every public
' method wraps one stored procedure: it binds typed SqlParameters from its arguments and returns
' an output value, a success flag, a DataSet or an open SqlDataReader. Records travel as
' BrivaVan.Transport objects. The Save methods send an object to Add or Update depending on
' whether its ID is above zero, the SaveAll methods loop over Save, and the array-returning OBJ
' methods build objects from the matching DataSet methods. GetAllGlossary and SearchAllWords
' instead assemble SQL text and send it through a procedure named SQLPassThrough, and
' SearchAllWords then scores its hits by counting how often each term occurs. Each method opens
' its own SqlConnection from the inherited mConnection string, and methods with a Catch block
' either hand the error to RaiseError or publish it and return a neutral value.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web
Imports System.Web.UI.WebControls


Namespace Data
    ''' <summary>
    ''' LicenseManager.Validate in the constructor looks up the provider named in this attribute, so
    ''' this attribute decides how construction of the class is checked.
    ''' </summary>
    <System.ComponentModel.LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
        Public Class GlossaryDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Licence granted during construction. It is kept so Dispose can release it, and it is set
        ''' to Nothing once released.
        ''' </summary>
        Private _license As System.ComponentModel.License = Nothing
        ''' <summary>
        ''' Releases the licence only when disposing is True. Because the field is cleared
        ''' afterwards, a second call finds Nothing and does no further work.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

        ''' <summary>
        ''' The base constructor receives the connection string, which every method here reads as
        ''' mConnection. Validation runs after that. LicenseManager.Validate throws a
        ''' LicenseException when no valid licence can be granted, so construction fails instead of
        ''' returning an unlicensed instance.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            'The .LIC file  Do not remove this call.
            'The format of the next line is vital to licensing.
            'This line must be present in each class that uses licensing
            _license = System.ComponentModel.LicenseManager.Validate(GetType(GlossaryDB), Me)
        End Sub

#Region "glossaryList"
        Public Function CopyglossaryList(ByVal IDglossaryList As Integer) As Integer

            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_CopyglossaryList", connectionGlossary)

                ' StoredProcedure makes the command text the name of a procedure rather than a SQL
                ' statement, and the parameters are bound to it by name.
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                pKeyGlossary.Value = IDglossaryList
                cmdGlossary.Parameters.Add(pKeyGlossary)

                ' An output parameter gets no input value; the procedure writes the new key here,
                ' and Value can be read only after the command has run.
                Dim pNewKeyGlossary As New SqlParameter("@New_IDglossaryList", SqlDbType.Int, 4)
                pNewKeyGlossary.Direction = ParameterDirection.Output
                cmdGlossary.Parameters.Add(pNewKeyGlossary)

                ' The connection must be open before the base helper ExecuteNonQueryAndClose runs
                ' the command. The output parameter is read only after that call.
                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)

                Return CType(pNewKeyGlossary.Value, Integer)
            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError; otherwise it is
                ' published through ExceptionManager and swallowed. If control returns here either
                ' way, the method falls through to its fallback value below.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Returns an open reader over lgk_GetglossaryLists for a portal. PortalID defaults to -1
        ''' and is sent unchanged, so the procedure decides what -1 selects. The connection opened
        ''' here is not closed on success, so the caller owns the reader and must close it;
        ''' GlossaryFocusDropdown is one such caller. Nothing means the call failed.
        ''' </summary>
        Public Function GetglossaryListSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_GetglossaryLists", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                param1.Value = PortalID
                cmdGlossary.Parameters.Add(param1)

                connectionGlossary.Open()
                ' The reader from the base helper ExecuteReaderOrClose is handed straight to the
                ' caller, still attached to this method's connection.
                Return ExecuteReaderOrClose(cmdGlossary)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Nothing is the failure signal for every reader-returning method that has a Catch
                ' block, so callers test for it before calling Read.
                Return Nothing
            End Try


        End Function

        ''' <summary>
        ''' Loads the same rows as GetglossaryListSR into a DataSet, so no connection stays with the
        ''' caller. On failure it returns a DataSet holding one empty table named blank instead of
        ''' Nothing, so Tables(0) always exists. GetglossaryListOBJ relies on this to see zero rows
        ''' rather than an index error.
        ''' </summary>
        Public Function GetglossaryListDS(Optional ByVal PortalID As Integer = -1) As DataSet
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim adGlossary As New SqlDataAdapter("lgk_GetglossaryLists", connectionGlossary)
                adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                param1.Value = PortalID
                adGlossary.SelectCommand.Parameters.Add(param1)

                Dim dsGlossary As New DataSet
                ' The connection starts closed, so Fill opens it for the query and closes it
                ' again; the Close call below leaves it closed either way.
                adGlossary.Fill(dsGlossary)
                connectionGlossary.Close()
                Return dsGlossary
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Fallback result: one empty table named blank, so code reading Tables(0) finds
                ' zero rows.
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try


        End Function

        ''' <summary>
        ''' Reader over lgk_GetSingleglossaryList for one list ID, with the same ownership rule as
        ''' GetglossaryListSR: the caller closes it, and Nothing means failure.
        ''' GetSingleglossaryListOBJ runs the same procedure but maps the row into an object.
        ''' </summary>
        Public Function GetSingleglossaryList(ByVal IDglossaryList As Integer) As SqlDataReader
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_GetSingleglossaryList", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                param1.Value = IDglossaryList
                cmdGlossary.Parameters.Add(param1)

                connectionGlossary.Open()
                Return ExecuteReaderOrClose(cmdGlossary)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try


        End Function
        'Stores a given item in the DB.
        Public Function AddglossaryList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String) As Integer

            ' Inserts a list through lgk_AddglossaryList and returns the key written to the output
            ' parameter @IDglossaryList, or 0 after a caught failure. The parameter sizes set the
            ' maximum text sent: 150 characters for Title, AppendVars and iName, 50 for KeyValue
            ' and cssHighlight, 400 for CommonURL and 4000 for Description. SaveglossaryList
            ' writes the returned key back onto the object.
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_AddglossaryList", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                ' The key parameter is output-only: no value is supplied, and the method reads it
                ' back after execution.
                Dim pKeyGlossary As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                pKeyGlossary.Direction = ParameterDirection.Output
                cmdGlossary.Parameters.Add(pKeyGlossary)

                Dim pCreatedByUsersIDGlossary As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                pCreatedByUsersIDGlossary.Value = CreatedByUsersID
                cmdGlossary.Parameters.Add(pCreatedByUsersIDGlossary)

                Dim pCreatedDateGlossary As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                pCreatedDateGlossary.Value = CreatedDate
                cmdGlossary.Parameters.Add(pCreatedDateGlossary)

                Dim pTitleGlossary As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pTitleGlossary.Value = Title
                cmdGlossary.Parameters.Add(pTitleGlossary)

                Dim pPortalIDGlossary As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                pPortalIDGlossary.Value = PortalID
                cmdGlossary.Parameters.Add(pPortalIDGlossary)

                Dim pFilterGlossary As New SqlParameter("@Filter", SqlDbType.Int, 4)
                pFilterGlossary.Value = Filter
                cmdGlossary.Parameters.Add(pFilterGlossary)

                Dim pnumElementsGlossary As New SqlParameter("@numElements", SqlDbType.Int, 4)
                pnumElementsGlossary.Value = numElements
                cmdGlossary.Parameters.Add(pnumElementsGlossary)

                Dim pShowPagingGlossary As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and False into 0
                ' for the bit parameter. Every bit parameter in this class is converted the same
                ' way.
                pShowPagingGlossary.Value = Math.Abs(CInt(ShowPaging))
                cmdGlossary.Parameters.Add(pShowPagingGlossary)

                Dim pGlossaryTypeIDGlossary As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossary.Value = GlossaryTypeID
                cmdGlossary.Parameters.Add(pGlossaryTypeIDGlossary)

                Dim pForceTitleGlossary As New SqlParameter("@ForceTitle", SqlDbType.Bit, 1)
                pForceTitleGlossary.Value = Math.Abs(CInt(ForceTitle))
                cmdGlossary.Parameters.Add(pForceTitleGlossary)

                Dim pKeyValueGlossary As New SqlParameter("@KeyValue", SqlDbType.NVarChar, 50)
                pKeyValueGlossary.Value = KeyValue
                cmdGlossary.Parameters.Add(pKeyValueGlossary)

                Dim pDescriptionGlossary As New SqlParameter("@Description", SqlDbType.NVarChar, 4000)
                pDescriptionGlossary.Value = Description
                cmdGlossary.Parameters.Add(pDescriptionGlossary)

                Dim pStartItemIDGlossary As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
                pStartItemIDGlossary.Value = StartItemID
                cmdGlossary.Parameters.Add(pStartItemIDGlossary)

                Dim pListTypeGlossary As New SqlParameter("@ListType", SqlDbType.Int, 4)
                pListTypeGlossary.Value = ListType
                cmdGlossary.Parameters.Add(pListTypeGlossary)

                Dim pShowCharGlossary As New SqlParameter("@ShowChar", SqlDbType.Int, 4)
                pShowCharGlossary.Value = ShowChar
                cmdGlossary.Parameters.Add(pShowCharGlossary)

                Dim pigFilterGlossary As New SqlParameter("@igFilter", SqlDbType.Int, 4)
                pigFilterGlossary.Value = igFilter
                cmdGlossary.Parameters.Add(pigFilterGlossary)

                Dim pcssHighlightGlossary As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                pcssHighlightGlossary.Value = cssHighlight
                cmdGlossary.Parameters.Add(pcssHighlightGlossary)

                Dim pListFocusGlossary As New SqlParameter("@ListFocus", SqlDbType.Int, 4)
                pListFocusGlossary.Value = ListFocus
                cmdGlossary.Parameters.Add(pListFocusGlossary)

                Dim pwrdInternalGlossary As New SqlParameter("@wrdInternal", SqlDbType.Bit, 1)
                pwrdInternalGlossary.Value = Math.Abs(CInt(wrdInternal))
                cmdGlossary.Parameters.Add(pwrdInternalGlossary)

                Dim pwrdTabIDGlossary As New SqlParameter("@wrdTabID", SqlDbType.Int, 4)
                pwrdTabIDGlossary.Value = wrdTabID
                cmdGlossary.Parameters.Add(pwrdTabIDGlossary)

                Dim pwrdElementsIDGlossary As New SqlParameter("@wrdElementsID", SqlDbType.Int, 4)
                pwrdElementsIDGlossary.Value = wrdElementsID
                cmdGlossary.Parameters.Add(pwrdElementsIDGlossary)

                Dim pwrdPortalIDGlossary As New SqlParameter("@wrdPortalID", SqlDbType.Int, 4)
                pwrdPortalIDGlossary.Value = wrdPortalID
                cmdGlossary.Parameters.Add(pwrdPortalIDGlossary)

                Dim pAppendVarsGlossary As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                pAppendVarsGlossary.Value = AppendVars
                cmdGlossary.Parameters.Add(pAppendVarsGlossary)

                Dim pCommonURLGlossary As New SqlParameter("@CommonURL", SqlDbType.NVarChar, 400)
                pCommonURLGlossary.Value = CommonURL
                cmdGlossary.Parameters.Add(pCommonURLGlossary)

                Dim piNameGlossary As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
                piNameGlossary.Value = iName
                cmdGlossary.Parameters.Add(piNameGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)

                ' CInt throws if the procedure leaves the key null, which sends control to the
                ' Catch block and gives a 0 result.
                Return CInt(pKeyGlossary.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        Public Function UpdateglossaryList(ByVal IDglossaryList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ShowPaging As Boolean, ByVal GlossaryTypeID As Integer, ByVal ForceTitle As Boolean, ByVal KeyValue As String, ByVal Description As String, ByVal StartItemID As Integer, ByVal ListType As Integer, ByVal ShowChar As Integer, ByVal igFilter As Integer, ByVal cssHighlight As String, ByVal ListFocus As Integer, ByVal wrdInternal As Boolean, ByVal wrdTabID As Integer, ByVal wrdElementsID As Integer, ByVal wrdPortalID As Integer, ByVal AppendVars As String, ByVal CommonURL As String, ByVal iName As String) As Boolean
            ' success starts True and is cleared only in the Catch block, so the result reports
            ' exceptions, not affected rows.
            Dim success As Boolean = True
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_UpdateglossaryList", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                pKeyGlossary.Value = IDglossaryList
                cmdGlossary.Parameters.Add(pKeyGlossary)

                Dim pCreatedByUsersIDGlossary As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                pCreatedByUsersIDGlossary.Value = CreatedByUsersID
                cmdGlossary.Parameters.Add(pCreatedByUsersIDGlossary)

                Dim pCreatedDateGlossary As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                pCreatedDateGlossary.Value = CreatedDate
                cmdGlossary.Parameters.Add(pCreatedDateGlossary)

                Dim pTitleGlossary As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pTitleGlossary.Value = Title
                cmdGlossary.Parameters.Add(pTitleGlossary)

                Dim pPortalIDGlossary As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                pPortalIDGlossary.Value = PortalID
                cmdGlossary.Parameters.Add(pPortalIDGlossary)

                Dim pFilterGlossary As New SqlParameter("@Filter", SqlDbType.Int, 4)
                pFilterGlossary.Value = Filter
                cmdGlossary.Parameters.Add(pFilterGlossary)

                Dim pnumElementsGlossary As New SqlParameter("@numElements", SqlDbType.Int, 4)
                pnumElementsGlossary.Value = numElements
                cmdGlossary.Parameters.Add(pnumElementsGlossary)

                Dim pShowPagingGlossary As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
                pShowPagingGlossary.Value = Math.Abs(CInt(ShowPaging))
                cmdGlossary.Parameters.Add(pShowPagingGlossary)

                Dim pGlossaryTypeIDGlossary As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossary.Value = GlossaryTypeID
                cmdGlossary.Parameters.Add(pGlossaryTypeIDGlossary)

                Dim pForceTitleGlossary As New SqlParameter("@ForceTitle", SqlDbType.Bit, 1)
                pForceTitleGlossary.Value = Math.Abs(CInt(ForceTitle))
                cmdGlossary.Parameters.Add(pForceTitleGlossary)

                Dim pKeyValueGlossary As New SqlParameter("@KeyValue", SqlDbType.NVarChar, 50)
                pKeyValueGlossary.Value = KeyValue
                cmdGlossary.Parameters.Add(pKeyValueGlossary)

                Dim pDescriptionGlossary As New SqlParameter("@Description", SqlDbType.NVarChar, 4000)
                pDescriptionGlossary.Value = Description
                cmdGlossary.Parameters.Add(pDescriptionGlossary)

                Dim pStartItemIDGlossary As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
                pStartItemIDGlossary.Value = StartItemID
                cmdGlossary.Parameters.Add(pStartItemIDGlossary)

                Dim pListTypeGlossary As New SqlParameter("@ListType", SqlDbType.Int, 4)
                pListTypeGlossary.Value = ListType
                cmdGlossary.Parameters.Add(pListTypeGlossary)

                Dim pShowCharGlossary As New SqlParameter("@ShowChar", SqlDbType.Int, 4)
                pShowCharGlossary.Value = ShowChar
                cmdGlossary.Parameters.Add(pShowCharGlossary)

                Dim pigFilterGlossary As New SqlParameter("@igFilter", SqlDbType.Int, 4)
                pigFilterGlossary.Value = igFilter
                cmdGlossary.Parameters.Add(pigFilterGlossary)

                Dim pcssHighlightGlossary As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                pcssHighlightGlossary.Value = cssHighlight
                cmdGlossary.Parameters.Add(pcssHighlightGlossary)

                Dim pListFocusGlossary As New SqlParameter("@ListFocus", SqlDbType.Int, 4)
                pListFocusGlossary.Value = ListFocus
                cmdGlossary.Parameters.Add(pListFocusGlossary)

                Dim pwrdInternalGlossary As New SqlParameter("@wrdInternal", SqlDbType.Bit, 1)
                pwrdInternalGlossary.Value = Math.Abs(CInt(wrdInternal))
                cmdGlossary.Parameters.Add(pwrdInternalGlossary)

                Dim pwrdTabIDGlossary As New SqlParameter("@wrdTabID", SqlDbType.Int, 4)
                pwrdTabIDGlossary.Value = wrdTabID
                cmdGlossary.Parameters.Add(pwrdTabIDGlossary)

                Dim pwrdElementsIDGlossary As New SqlParameter("@wrdElementsID", SqlDbType.Int, 4)
                pwrdElementsIDGlossary.Value = wrdElementsID
                cmdGlossary.Parameters.Add(pwrdElementsIDGlossary)

                Dim pwrdPortalIDGlossary As New SqlParameter("@wrdPortalID", SqlDbType.Int, 4)
                pwrdPortalIDGlossary.Value = wrdPortalID
                cmdGlossary.Parameters.Add(pwrdPortalIDGlossary)

                Dim pAppendVarsGlossary As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                pAppendVarsGlossary.Value = AppendVars
                cmdGlossary.Parameters.Add(pAppendVarsGlossary)

                Dim pCommonURLGlossary As New SqlParameter("@CommonURL", SqlDbType.NVarChar, 400)
                pCommonURLGlossary.Value = CommonURL
                cmdGlossary.Parameters.Add(pCommonURLGlossary)

                Dim piNameGlossary As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
                piNameGlossary.Value = iName
                cmdGlossary.Parameters.Add(piNameGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Deletes one list by ID through lgk_DeleteglossaryList. It returns False only when an
        ''' exception is caught, so True has the same meaning as in UpdateglossaryList.
        ''' </summary>
        Public Function DeleteglossaryList(ByVal IDglossaryList As Integer) As Boolean
            Dim success As Boolean = True
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_DeleteglossaryList", connectionGlossary)

                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                pKeyGlossary.Value = IDglossaryList
                cmdGlossary.Parameters.Add(pKeyGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Saves each list through SaveglossaryList and counts those whose save returned a key
        ''' above 0. A Nothing array gives -1, which sets it apart from 0 for an empty array or one
        ''' where nothing saved. Because the loop sits inside a single Try, an exception escaping a
        ''' save ends the loop, and the count so far is returned; items saved before the exception
        ''' stay saved.
        ''' </summary>
        Public Function SaveAllglossaryList(ByRef objglossaryList() As BrivaVan.Transport.glossaryList) As Integer
            If objglossaryList Is Nothing Then Return -1

            Dim myItem As BrivaVan.Transport.glossaryList
            Dim itemsAffected As Integer = 0
            Try
                For Each myItem In objglossaryList
                    ' A Nothing element, or a save that failed and was swallowed, returns 0 and is
                    ' simply not counted.
                    If SaveglossaryList(myItem) > 0 Then itemsAffected += 1
                Next
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return itemsAffected
        End Function

        ''' <summary>
        ''' Reads one list row into a new glossaryList object, or returns Nothing when no row
        ''' matches. Every column goes through CInt, CStr, CDate or CBool, and each of these throws
        ''' on DBNull, so a row with any null column also ends in the Catch block and a Nothing
        ''' result.
        ''' </summary>
        Public Function GetSingleglossaryListOBJ(ByVal IDglossaryList As Integer) As BrivaVan.Transport.glossaryList
            Dim objglossaryList As BrivaVan.Transport.glossaryList
            Dim dr As SqlDataReader = Nothing
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_GetSingleglossaryList", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                param1.Value = IDglossaryList
                cmdGlossary.Parameters.Add(param1)

                connectionGlossary.Open()
                ' CloseConnection ties the connection to the reader, so closing dr on either path
                ' below also closes the connection opened above.
                dr = cmdGlossary.ExecuteReader(CommandBehavior.CloseConnection)
                If Not (dr Is Nothing) Then
                    ' Only the first row is used; any further rows returned by the procedure are
                    ' ignored.
                    If dr.Read Then

                        objglossaryList = New BrivaVan.Transport.glossaryList
                        objglossaryList.IDglossaryList = CInt(dr.Item("IDglossaryList"))
                        objglossaryList.CreatedByUsersID = CInt(dr.Item("CreatedByUsersID"))
                        objglossaryList.CreatedDate = CDate(dr.Item("CreatedDate"))
                        objglossaryList.Title = CStr(dr.Item("Title"))
                        objglossaryList.PortalID = CInt(dr.Item("PortalID"))
                        objglossaryList.Filter = CInt(dr.Item("Filter"))
                        objglossaryList.numElements = CInt(dr.Item("numElements"))
                        objglossaryList.ShowPaging = CBool(dr.Item("ShowPaging"))
                        objglossaryList.GlossaryTypeID = CInt(dr.Item("GlossaryTypeID"))
                        objglossaryList.ForceTitle = CBool(dr.Item("ForceTitle"))
                        objglossaryList.KeyValue = CStr(dr.Item("KeyValue"))
                        objglossaryList.Description = CStr(dr.Item("Description"))
                        objglossaryList.StartItemID = CInt(dr.Item("StartItemID"))
                        objglossaryList.ListType = CInt(dr.Item("ListType"))
                        objglossaryList.ShowChar = CInt(dr.Item("ShowChar"))
                        objglossaryList.igFilter = CInt(dr.Item("igFilter"))
                        objglossaryList.cssHighlight = CStr(dr.Item("cssHighlight"))
                        objglossaryList.ListFocus = CInt(dr.Item("ListFocus"))
                        objglossaryList.wrdInternal = CBool(dr.Item("wrdInternal"))
                        objglossaryList.wrdTabID = CInt(dr.Item("wrdTabID"))
                        objglossaryList.wrdElementsID = CInt(dr.Item("wrdElementsID"))
                        objglossaryList.wrdPortalID = CInt(dr.Item("wrdPortalID"))
                        objglossaryList.AppendVars = CStr(dr.Item("AppendVars"))
                        objglossaryList.CommonURL = CStr(dr.Item("CommonURL"))
                        objglossaryList.iName = CStr(dr.Item("iName"))

                    End If
                End If
                If Not (dr Is Nothing) Then dr.Close()

            Catch ex As Exception
                ' Discards an object that may be only partly filled when a conversion failed
                ' midway, so the caller never receives some properties set and others not.
                objglossaryList = Nothing
                If Not (dr Is Nothing) Then dr.Close()
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return objglossaryList
        End Function

        ''' <summary>
        ''' Chooses insert or update by the object's key, where 0 or below means new. Example: an
        ''' object with IDglossaryList 0 is inserted; if AddglossaryList returns 57, then 57 is
        ''' written to the object and returned. An object with ID 57 is updated, and 57 is returned
        ''' if UpdateglossaryList reports success, otherwise 0. A Nothing argument returns 0.
        ''' </summary>
        Public Function SaveglossaryList(ByRef objglossaryList As BrivaVan.Transport.glossaryList) As Integer
            Dim itemAffected As Integer = 0

            If objglossaryList Is Nothing Then Return itemAffected

            Try
                If objglossaryList.IDglossaryList <= 0 Then
                    itemAffected = AddglossaryList(objglossaryList.CreatedByUsersID, objglossaryList.CreatedDate, objglossaryList.Title, objglossaryList.PortalID, objglossaryList.Filter, objglossaryList.numElements, objglossaryList.ShowPaging, objglossaryList.GlossaryTypeID, objglossaryList.ForceTitle, objglossaryList.KeyValue, objglossaryList.Description, objglossaryList.StartItemID, objglossaryList.ListType, objglossaryList.ShowChar, objglossaryList.igFilter, objglossaryList.cssHighlight, objglossaryList.ListFocus, objglossaryList.wrdInternal, objglossaryList.wrdTabID, objglossaryList.wrdElementsID, objglossaryList.wrdPortalID, objglossaryList.AppendVars, objglossaryList.CommonURL, objglossaryList.iName)
                    ' A failed insert writes 0 back, so the object still counts as new on its next
                    ' save.
                    objglossaryList.IDglossaryList = itemAffected
                Else
                    If UpdateglossaryList(objglossaryList.IDglossaryList, objglossaryList.CreatedByUsersID, objglossaryList.CreatedDate, objglossaryList.Title, objglossaryList.PortalID, objglossaryList.Filter, objglossaryList.numElements, objglossaryList.ShowPaging, objglossaryList.GlossaryTypeID, objglossaryList.ForceTitle, objglossaryList.KeyValue, objglossaryList.Description, objglossaryList.StartItemID, objglossaryList.ListType, objglossaryList.ShowChar, objglossaryList.igFilter, objglossaryList.cssHighlight, objglossaryList.ListFocus, objglossaryList.wrdInternal, objglossaryList.wrdTabID, objglossaryList.wrdElementsID, objglossaryList.wrdPortalID, objglossaryList.AppendVars, objglossaryList.CommonURL, objglossaryList.iName) Then itemAffected = objglossaryList.IDglossaryList
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception here, including one from the field reads above, gives 0, the same
                ' value as a failed save.
                itemAffected = 0
            End Try

            Return itemAffected
        End Function

        ''' <summary>
        ''' DataSet form of GetSingleglossaryList, with the same blank-table fallback as
        ''' GetglossaryListDS.
        ''' </summary>
        Public Function GetSingleglossaryListDS(ByVal IDglossaryList As Integer) As DataSet
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim adGlossary As New SqlDataAdapter("lgk_GetSingleglossaryList", connectionGlossary)
                adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDglossaryList", SqlDbType.Int, 4)
                param1.Value = IDglossaryList
                adGlossary.SelectCommand.Parameters.Add(param1)

                Dim dsGlossary As New DataSet
                adGlossary.Fill(dsGlossary)
                connectionGlossary.Close()
                Return dsGlossary
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try


        End Function

        ''' <summary>
        ''' Builds one glossaryList per row of GetglossaryListDS, in DataView order. It returns
        ''' Nothing, not an empty array, both when no rows come back and after a failure, so callers
        ''' must test for Nothing before looping. A null in any column makes its conversion throw,
        ''' and then the whole result becomes Nothing.
        ''' </summary>
        Public Function GetglossaryListOBJ(Optional ByVal PortalID As Integer = -1) As BrivaVan.Transport.glossaryList()
            Try
                Dim _theDataSet As DataSet = GetglossaryListDS(PortalID)
                Dim _theDataView As New DataView(_theDataSet.Tables(0))
                If _theDataView.Count > 0 Then
                    ' Visual Basic array bounds are upper bounds, so Count - 1 gives exactly Count
                    ' slots. For example, 3 rows give indexes 0 to 2, and counter fills them in
                    ' order.
                    Dim aglossaryList(_theDataView.Count - 1) As BrivaVan.Transport.glossaryList
                    Dim drv As DataRowView
                    Dim counter As Integer = 0
                    For Each drv In _theDataView
                        ' Arguments are positional and many are Integers. If they fall out of
                        ' order with the glossaryList constructor, the code would still compile
                        ' but would swap values.
                        aglossaryList(counter) = New BrivaVan.Transport.glossaryList(CInt(drv.Item("IDglossaryList")), CInt(drv.Item("CreatedByUsersID")), CDate(drv.Item("CreatedDate")), CStr(drv.Item("Title")), CInt(drv.Item("PortalID")), CInt(drv.Item("Filter")), CInt(drv.Item("numElements")), CBool(drv.Item("ShowPaging")), CInt(drv.Item("GlossaryTypeID")), CBool(drv.Item("ForceTitle")), CStr(drv.Item("KeyValue")), CStr(drv.Item("Description")), CInt(drv.Item("StartItemID")), CInt(drv.Item("ListType")), CInt(drv.Item("ShowChar")), CInt(drv.Item("igFilter")), CStr(drv.Item("cssHighlight")), CInt(drv.Item("ListFocus")), CBool(drv.Item("wrdInternal")), CInt(drv.Item("wrdTabID")), CInt(drv.Item("wrdElementsID")), CInt(drv.Item("wrdPortalID")), CStr(drv.Item("AppendVars")), CStr(drv.Item("CommonURL")), CStr(drv.Item("iName")))
                        counter += 1
                    Next
                    Return aglossaryList
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

#End Region

        Public Function CopyGlossary(ByVal IDGlossary As Integer) As Integer

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_CopyGlossary", connectionGlossary)

            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pKeyGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
            pKeyGlossary.Value = IDGlossary
            cmdGlossary.Parameters.Add(pKeyGlossary)

            Dim pNewKeyGlossary As New SqlParameter("@New_IDGlossary", SqlDbType.Int, 4)
            pNewKeyGlossary.Direction = ParameterDirection.Output
            cmdGlossary.Parameters.Add(pNewKeyGlossary)

            connectionGlossary.Open()
            ExecuteNonQueryAndClose(cmdGlossary)

            Return CType(pNewKeyGlossary.Value, Integer)

        End Function

        Public Function CountGlossary(ByVal PortalID As Integer, Optional ByVal FilterID As Integer = 0) As Integer

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_CountGlossary", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossary.Parameters.Add(pPortalID)

            Dim pFilterID As New SqlParameter("@FilterID", SqlDbType.Int, 4)
            pFilterID.Value = FilterID
            cmdGlossary.Parameters.Add(pFilterID)

            Dim pTheCount As New SqlParameter("@TheCount", SqlDbType.Int, 4)
            pTheCount.Direction = ParameterDirection.Output
            cmdGlossary.Parameters.Add(pTheCount)

            connectionGlossary.Open()
            ExecuteNonQueryAndClose(cmdGlossary)

            Return CType(pTheCount.Value, Integer)

        End Function

        ''' <summary>
        ''' Removes one entry through lgk_DeleteGlossary. The result is True unless an exception was
        ''' caught, as in DeleteglossaryList.
        ''' </summary>
        Public Function DeleteGlossary(ByVal IDGlossary As Integer) As Boolean
            Dim success As Boolean = True
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_DeleteGlossary", connectionGlossary)

                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
                pKeyGlossary.Value = IDGlossary
                cmdGlossary.Parameters.Add(pKeyGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Same counting rules as SaveAllglossaryList, applied to entries through SaveGlossary: -1
        ''' for a Nothing array, otherwise the number of entries whose save returned a key above 0.
        ''' </summary>
        Public Function SaveAllGlossary(ByRef objGlossary() As BrivaVan.Transport.Glossary) As Integer
            If objGlossary Is Nothing Then Return -1

            Dim myItem As BrivaVan.Transport.Glossary
            Dim itemsAffected As Integer = 0
            Try
                For Each myItem In objGlossary
                    If SaveGlossary(myItem) > 0 Then itemsAffected += 1
                Next
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return itemsAffected
        End Function

        ''' <summary>
        ''' Maps one lgk_GetSingleGlossary row into a Glossary object. No row gives Nothing. A null
        ''' in any of the thirteen columns read makes a conversion throw into the Catch block, which
        ''' also returns Nothing.
        ''' </summary>
        Public Function GetSingleGlossaryOBJ(ByVal IDGlossary As Integer) As BrivaVan.Transport.Glossary
            Dim objGlossary As BrivaVan.Transport.Glossary
            Dim dr As SqlDataReader = Nothing
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_GetSingleGlossary", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
                param1.Value = IDGlossary
                cmdGlossary.Parameters.Add(param1)

                connectionGlossary.Open()
                ' With CloseConnection, closing dr on either path below also closes this
                ' connection.
                dr = cmdGlossary.ExecuteReader(CommandBehavior.CloseConnection)
                If Not (dr Is Nothing) Then
                    If dr.Read Then

                        objGlossary = New BrivaVan.Transport.Glossary
                        objGlossary.IDGlossary = CInt(dr.Item("IDGlossary"))
                        objGlossary.GlossaryTypeID = CInt(dr.Item("GlossaryTypeID"))
                        objGlossary.CreatedByUsersID = CInt(dr.Item("CreatedByUsersID"))
                        objGlossary.CreatedDate = CDate(dr.Item("CreatedDate"))
                        objGlossary.Title = CStr(dr.Item("Title"))
                        objGlossary.Word = CStr(dr.Item("Word"))
                        objGlossary.Define = CStr(dr.Item("Define"))
                        objGlossary.AutoActive = CInt(dr.Item("AutoActive"))
                        objGlossary.Release = CInt(dr.Item("Release"))
                        objGlossary.LastUpdated = CDate(dr.Item("LastUpdated"))
                        objGlossary.PortalID = CInt(dr.Item("PortalID"))
                        objGlossary.AlsoSee = CStr(dr.Item("AlsoSee"))
                        objGlossary.SuggestedFlag = CInt(dr.Item("SuggestedFlag"))

                    End If
                End If
                If Not (dr Is Nothing) Then dr.Close()

            Catch ex As Exception
                ' Same reset as in GetSingleglossaryListOBJ: a partly filled object is thrown
                ' away.
                objGlossary = Nothing
                If Not (dr Is Nothing) Then dr.Close()
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return objGlossary
        End Function

        ''' <summary>
        ''' DataSet form of the single-entry lookup, with the blank-table fallback.
        ''' GetSingleGlossaryDataSet runs the same procedure without error handling.
        ''' </summary>
        Public Function GetSingleGlossaryDS(ByVal IDGlossary As Integer) As DataSet
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim adGlossary As New SqlDataAdapter("lgk_GetSingleGlossary", connectionGlossary)
                adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
                param1.Value = IDGlossary
                adGlossary.SelectCommand.Parameters.Add(param1)

                Dim dsGlossary As New DataSet
                adGlossary.Fill(dsGlossary)
                connectionGlossary.Close()
                Return dsGlossary
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try


        End Function

        ''' <summary>
        ''' Insert-or-update switch for entries, keyed on IDGlossary in the same way
        ''' SaveglossaryList uses IDglossaryList. The object's LastUpdated is not passed to either
        ''' call, because AddGlossary and UpdateGlossary stamp it themselves.
        ''' </summary>
        Public Function SaveGlossary(ByRef objGlossary As BrivaVan.Transport.Glossary) As Integer
            Dim itemAffected As Integer = 0

            If objGlossary Is Nothing Then Return itemAffected

            Try
                If objGlossary.IDGlossary <= 0 Then
                    ' The key returned by the insert, or 0 on failure, is written back to the
                    ' object and becomes the result.
                    itemAffected = AddGlossary(objGlossary.GlossaryTypeID, objGlossary.CreatedByUsersID, objGlossary.CreatedDate, objGlossary.Title, objGlossary.Word, objGlossary.Define, objGlossary.AutoActive, objGlossary.Release, objGlossary.PortalID, objGlossary.AlsoSee, objGlossary.SuggestedFlag)
                    objGlossary.IDGlossary = itemAffected
                Else
                    If UpdateGlossary(objGlossary.IDGlossary, objGlossary.GlossaryTypeID, objGlossary.CreatedByUsersID, objGlossary.CreatedDate, objGlossary.Title, objGlossary.Word, objGlossary.Define, objGlossary.AutoActive, objGlossary.Release, objGlossary.PortalID, objGlossary.AlsoSee, objGlossary.SuggestedFlag) Then itemAffected = objGlossary.IDGlossary
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                itemAffected = 0
            End Try

            Return itemAffected
        End Function

        ''' <summary>
        ''' Turns the rows of GetGlossaryDS into an array of Glossary objects, passing the same
        ''' filters through. Callers cannot tell an empty list from a failure, because both return
        ''' Nothing.
        ''' </summary>
        Public Function GetGlossaryOBJ(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal GlossaryListID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As BrivaVan.Transport.Glossary()
            Try
                Dim _theDataSet As DataSet = GetGlossaryDS(TreeItemID, PortalID, GlossaryListID, ShowAll)
                Dim _theDataView As New DataView(_theDataSet.Tables(0))
                ' The blank-table fallback never applies here because GetGlossaryDS has none; a
                ' failure there throws into this Catch, and the result is Nothing, the same as for
                ' an empty list.
                If _theDataView.Count > 0 Then
                    Dim aGlossary(_theDataView.Count - 1) As BrivaVan.Transport.Glossary
                    Dim drv As DataRowView
                    Dim counter As Integer = 0
                    For Each drv In _theDataView
                        aGlossary(counter) = New BrivaVan.Transport.Glossary(CInt(drv.Item("IDGlossary")), CInt(drv.Item("GlossaryTypeID")), CInt(drv.Item("CreatedByUsersID")), CDate(drv.Item("CreatedDate")), CStr(drv.Item("Title")), CStr(drv.Item("Word")), CStr(drv.Item("Define")), CInt(drv.Item("AutoActive")), CInt(drv.Item("Release")), CDate(drv.Item("LastUpdated")), CInt(drv.Item("PortalID")), CStr(drv.Item("AlsoSee")), CInt(drv.Item("SuggestedFlag")))
                        counter += 1
                    Next
                    Return aGlossary
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddGlossary(ByVal GlossaryTypeID As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Word As String, ByVal Define As String, ByVal AutoActive As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AlsoSee As String, ByVal SuggestedFlag As Integer) As Integer

            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_AddGlossary", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
                pKeyGlossary.Direction = ParameterDirection.Output
                cmdGlossary.Parameters.Add(pKeyGlossary)

                Dim pGlossaryTypeIDGlossary As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossary.Value = GlossaryTypeID
                cmdGlossary.Parameters.Add(pGlossaryTypeIDGlossary)

                Dim pCreatedByUsersIDGlossary As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                pCreatedByUsersIDGlossary.Value = CreatedByUsersID
                cmdGlossary.Parameters.Add(pCreatedByUsersIDGlossary)

                Dim pCreatedDateGlossary As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                pCreatedDateGlossary.Value = CreatedDate
                cmdGlossary.Parameters.Add(pCreatedDateGlossary)

                Dim pTitleGlossary As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pTitleGlossary.Value = Title
                cmdGlossary.Parameters.Add(pTitleGlossary)

                Dim pWordGlossary As New SqlParameter("@Word", SqlDbType.NVarChar, 50)
                pWordGlossary.Value = Word
                cmdGlossary.Parameters.Add(pWordGlossary)

                Dim pDefineGlossary As New SqlParameter("@Define", SqlDbType.NVarChar, 4000)
                pDefineGlossary.Value = Define
                cmdGlossary.Parameters.Add(pDefineGlossary)

                Dim pAutoActiveGlossary As New SqlParameter("@AutoActive", SqlDbType.Int, 4)
                pAutoActiveGlossary.Value = AutoActive
                cmdGlossary.Parameters.Add(pAutoActiveGlossary)

                Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                pRelease.Value = Release
                cmdGlossary.Parameters.Add(pRelease)

                Dim pLastUpdatedGlossary As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is not an argument of this method: it is always Today, the current
                ' date at midnight with no time part, while the link methods use Now.
                pLastUpdatedGlossary.Value = Today
                cmdGlossary.Parameters.Add(pLastUpdatedGlossary)

                Dim pPortalIDGlossary As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                pPortalIDGlossary.Value = PortalID
                cmdGlossary.Parameters.Add(pPortalIDGlossary)

                Dim pAlsoSeeGlossary As New SqlParameter("@AlsoSee", SqlDbType.NVarChar, 1000)
                pAlsoSeeGlossary.Value = AlsoSee
                cmdGlossary.Parameters.Add(pAlsoSeeGlossary)

                Dim pSuggestedFlagGlossary As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
                pSuggestedFlagGlossary.Value = SuggestedFlag
                cmdGlossary.Parameters.Add(pSuggestedFlagGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)

                ' CInt throws on a null key, so a procedure that writes no key gives 0 through the
                ' Catch block.
                Return CInt(pKeyGlossary.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Rewrites every column of an entry, including CreatedDate and CreatedByUsersID taken from
        ''' the arguments. LastUpdated is again set to Today. The result is True unless an exception
        ''' is caught.
        ''' </summary>
        Public Function UpdateGlossary(ByVal IDGlossary As Integer, ByVal GlossaryTypeID As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal Word As String, ByVal Define As String, ByVal AutoActive As Integer, ByVal Release As Integer, ByVal PortalID As Integer, ByVal AlsoSee As String, ByVal SuggestedFlag As Integer) As Boolean
            Dim success As Boolean = True
            Try
                Dim connectionGlossary As New SqlConnection(mConnection)
                Dim cmdGlossary As New SqlCommand("lgk_UpdateGlossary", connectionGlossary)
                cmdGlossary.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
                pKeyGlossary.Value = IDGlossary
                cmdGlossary.Parameters.Add(pKeyGlossary)

                Dim pGlossaryTypeIDGlossary As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossary.Value = GlossaryTypeID
                cmdGlossary.Parameters.Add(pGlossaryTypeIDGlossary)

                Dim pCreatedByUsersIDGlossary As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                pCreatedByUsersIDGlossary.Value = CreatedByUsersID
                cmdGlossary.Parameters.Add(pCreatedByUsersIDGlossary)

                Dim pCreatedDateGlossary As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                pCreatedDateGlossary.Value = CreatedDate
                cmdGlossary.Parameters.Add(pCreatedDateGlossary)

                Dim pTitleGlossary As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                pTitleGlossary.Value = Title
                cmdGlossary.Parameters.Add(pTitleGlossary)

                Dim pWordGlossary As New SqlParameter("@Word", SqlDbType.NVarChar, 50)
                pWordGlossary.Value = Word
                cmdGlossary.Parameters.Add(pWordGlossary)

                Dim pDefineGlossary As New SqlParameter("@Define", SqlDbType.NVarChar, 4000)
                pDefineGlossary.Value = Define
                cmdGlossary.Parameters.Add(pDefineGlossary)

                Dim pAutoActiveGlossary As New SqlParameter("@AutoActive", SqlDbType.Int, 4)
                pAutoActiveGlossary.Value = AutoActive
                cmdGlossary.Parameters.Add(pAutoActiveGlossary)

                Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                pRelease.Value = Release
                cmdGlossary.Parameters.Add(pRelease)

                Dim pLastUpdatedGlossary As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                pLastUpdatedGlossary.Value = Today
                cmdGlossary.Parameters.Add(pLastUpdatedGlossary)

                Dim pPortalIDGlossary As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                pPortalIDGlossary.Value = PortalID
                cmdGlossary.Parameters.Add(pPortalIDGlossary)

                Dim pAlsoSeeGlossary As New SqlParameter("@AlsoSee", SqlDbType.NVarChar, 1000)
                pAlsoSeeGlossary.Value = AlsoSee
                cmdGlossary.Parameters.Add(pAlsoSeeGlossary)

                Dim pSuggestedFlagGlossary As New SqlParameter("@SuggestedFlag", SqlDbType.Int, 4)
                pSuggestedFlagGlossary.Value = SuggestedFlag
                cmdGlossary.Parameters.Add(pSuggestedFlagGlossary)

                connectionGlossary.Open()
                ExecuteNonQueryAndClose(cmdGlossary)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Runs lgk_FlipGlossaryRelease for one entry and returns the Release value the procedure
        ''' writes back. There is no Catch block, and CInt throws if that output is null, so the
        ''' caller gets either the new value or an exception.
        ''' </summary>
        Public Function FlipGlossaryRelease(ByVal IDGlossary As Integer) As Integer

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_FlipGlossaryRelease", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pIDGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
            pIDGlossary.Value = IDGlossary
            cmdGlossary.Parameters.Add(pIDGlossary)

            Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            pRelease.Direction = ParameterDirection.Output
            cmdGlossary.Parameters.Add(pRelease)

            connectionGlossary.Open()
            ExecuteNonQueryAndClose(cmdGlossary)

            Return CInt(pRelease.Value)

        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetGlossarys for a tree item; PortalID and GlossaryListID
        ''' default to -1 and ShowAll to False, which is sent as bit 0. Unlike most DataSet methods
        ''' here, there is no fallback: failures throw to the caller, which for GetGlossaryOBJ means
        ''' its own Catch.
        ''' </summary>
        Public Function GetGlossaryDS(ByVal TreeItemID As Integer, Optional ByVal PortalID As Integer = -1, Optional ByVal GlossaryListID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim adGlossary As New SqlDataAdapter("lgk_GetGlossarys", connectionGlossary)
            adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim param1 As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
            param1.Value = TreeItemID
            adGlossary.SelectCommand.Parameters.Add(param1)

            Dim param2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param2.Value = PortalID
            adGlossary.SelectCommand.Parameters.Add(param2)

            Dim param3 As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            param3.Value = GlossaryListID
            adGlossary.SelectCommand.Parameters.Add(param3)

            Dim param4 As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' False is sent as 0 and True as 1, by the Math.Abs conversion used for every bit
            ' parameter.
            param4.Value = Math.Abs(CInt(ShowAll))
            adGlossary.SelectCommand.Parameters.Add(param4)

            Dim dsGlossary As New DataSet
            adGlossary.Fill(dsGlossary)
            connectionGlossary.Close()
            Return dsGlossary

        End Function

        ''' <summary>
        ''' Open reader over one entry, which the caller must close. With no Catch block, errors
        ''' propagate instead of producing Nothing.
        ''' </summary>
        Public Function GetSingleGlossary(ByVal itemId As Integer) As SqlDataReader

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_GetSingleGlossary", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim param1 As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
            param1.Value = itemId
            cmdGlossary.Parameters.Add(param1)

            connectionGlossary.Open()
            Return ExecuteReaderOrClose(cmdGlossary)


        End Function
#Region "GlossaryLink"
        ''' <summary>
        ''' Sends only a link ID and its new Sort value to lgk_UpdateGlossaryLinkOrder. No Catch
        ''' block, so failures reach the caller.
        ''' </summary>
        Public Sub UpdateGlossaryLinkOrder(ByVal IDGlossaryLink As Integer, ByVal Sort As Integer)

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_UpdateGlossaryLinkOrder", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pKeyGlossayyLink As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
            pKeyGlossayyLink.Value = IDGlossaryLink
            cmdGlossary.Parameters.Add(pKeyGlossayyLink)

            Dim pSortGlossaryLink As New SqlParameter("@Sort", SqlDbType.Int, 4)
            pSortGlossaryLink.Value = Sort
            cmdGlossary.Parameters.Add(pSortGlossaryLink)

            connectionGlossary.Open()
            ExecuteNonQueryAndClose(cmdGlossary)

        End Sub

        ''' <summary>
        ''' Deletes a link through lgk_DeleteGlossaryLink. Recursive goes as a bit, and how far the
        ''' deletion reaches is decided by the procedure. The result is True unless an exception was
        ''' caught.
        ''' </summary>
        Public Function DeleteGlossaryLink(ByVal IDGlossaryLink As Integer, Optional ByVal Recursive As Boolean = False) As Boolean
            Dim success As Boolean = True
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim cmdGlossaryLink As New SqlCommand("lgk_DeleteGlossaryLink", connectionGlossaryLink)

                cmdGlossaryLink.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossaryLink As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                pKeyGlossaryLink.Value = IDGlossaryLink
                cmdGlossaryLink.Parameters.Add(pKeyGlossaryLink)

                Dim pRecursive As New SqlParameter("@Recursive", SqlDbType.Bit, 1)
                pRecursive.Value = Math.Abs(CInt(Recursive))
                cmdGlossaryLink.Parameters.Add(pRecursive)

                connectionGlossaryLink.Open()
                ExecuteNonQueryAndClose(cmdGlossaryLink)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Link version of the SaveAll pattern: -1 for a Nothing array, otherwise the count of
        ''' links whose SaveGlossaryLink call returned a key above 0.
        ''' </summary>
        Public Function SaveAllGlossaryLink(ByRef objGlossaryLink() As BrivaVan.Transport.GlossaryLink) As Integer
            If objGlossaryLink Is Nothing Then Return -1

            Dim myItem As BrivaVan.Transport.GlossaryLink
            Dim itemsAffected As Integer = 0
            Try
                For Each myItem In objGlossaryLink
                    If SaveGlossaryLink(myItem) > 0 Then itemsAffected += 1
                Next
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return itemsAffected
        End Function

        ''' <summary>
        ''' Reads one link row of ten columns into a GlossaryLink, with IsHome read as an Integer.
        ''' No matching row, or a null in any column, gives Nothing.
        ''' </summary>
        Public Function GetSingleGlossaryLinkOBJ(ByVal IDGlossaryLink As Integer) As BrivaVan.Transport.GlossaryLink
            Dim objGlossaryLink As BrivaVan.Transport.GlossaryLink
            Dim dr As SqlDataReader = Nothing
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim cmdGlossaryLink As New SqlCommand("lgk_GetSingleGlossaryLink", connectionGlossaryLink)
                cmdGlossaryLink.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                param1.Value = IDGlossaryLink
                cmdGlossaryLink.Parameters.Add(param1)

                connectionGlossaryLink.Open()
                ' Closing dr below also closes this connection, because of CloseConnection.
                dr = cmdGlossaryLink.ExecuteReader(CommandBehavior.CloseConnection)
                If Not (dr Is Nothing) Then
                    If dr.Read Then

                        objGlossaryLink = New BrivaVan.Transport.GlossaryLink
                        objGlossaryLink.IDGlossaryLink = CInt(dr.Item("IDGlossaryLink"))
                        objGlossaryLink.GlossaryID = CInt(dr.Item("GlossaryID"))
                        objGlossaryLink.TreeItemID = CInt(dr.Item("TreeItemID"))
                        objGlossaryLink.AltTitle = CStr(dr.Item("AltTitle"))
                        objGlossaryLink.Sort = CInt(dr.Item("Sort"))
                        objGlossaryLink.Release = CInt(dr.Item("Release"))
                        objGlossaryLink.LastUpdated = CDate(dr.Item("LastUpdated"))
                        objGlossaryLink.GlossaryListID = CInt(dr.Item("GlossaryListID"))
                        objGlossaryLink.GlossaryTypeID = CInt(dr.Item("GlossaryTypeID"))
                        objGlossaryLink.IsHome = CInt(dr.Item("IsHome"))

                    End If
                End If
                If Not (dr Is Nothing) Then dr.Close()

            Catch ex As Exception
                objGlossaryLink = Nothing
                If Not (dr Is Nothing) Then dr.Close()
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try

            Return objGlossaryLink
        End Function

        ''' <summary>
        ''' DataSet form of the single-link lookup. On failure it returns a DataSet with one empty
        ''' table named blank.
        ''' </summary>
        Public Function GetSingleGlossaryLinkDS(ByVal IDGlossaryLink As Integer) As DataSet
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim adGlossaryLink As New SqlDataAdapter("lgk_GetSingleGlossaryLink", connectionGlossaryLink)
                adGlossaryLink.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim param1 As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                param1.Value = IDGlossaryLink
                adGlossaryLink.SelectCommand.Parameters.Add(param1)

                Dim dsGlossaryLink As New DataSet
                adGlossaryLink.Fill(dsGlossaryLink)
                connectionGlossaryLink.Close()
                Return dsGlossaryLink
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try


        End Function
        'Stores a given item in the DB.
        Public Function SaveGlossaryLink(ByRef objGlossaryLink As BrivaVan.Transport.GlossaryLink) As Integer
            ' Insert-or-update switch for links, keyed on IDGlossaryLink. On insert, the object's
            ' IsHome is not used: AddGlossaryLink receives 0 for isHome and False for Recursive.
            ' An update sends the object's IsHome. The key from an insert is written back to the
            ' object, or 0 if the insert failed.
            Dim itemAffected As Integer = 0

            If objGlossaryLink Is Nothing Then Return itemAffected

            Try
                If objGlossaryLink.IDGlossaryLink <= 0 Then
                    itemAffected = AddGlossaryLink(objGlossaryLink.AltTitle, objGlossaryLink.Sort, objGlossaryLink.GlossaryID, objGlossaryLink.TreeItemID, objGlossaryLink.GlossaryListID, objGlossaryLink.GlossaryTypeID, objGlossaryLink.Release, 0, False)
                    objGlossaryLink.IDGlossaryLink = itemAffected
                Else
                    If UpdateGlossaryLink(objGlossaryLink.IDGlossaryLink, objGlossaryLink.AltTitle, objGlossaryLink.Sort, objGlossaryLink.GlossaryID, objGlossaryLink.TreeItemID, objGlossaryLink.GlossaryListID, objGlossaryLink.GlossaryTypeID, objGlossaryLink.Release, objGlossaryLink.IsHome) Then itemAffected = objGlossaryLink.IDGlossaryLink
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                itemAffected = 0
            End Try

            Return itemAffected
        End Function

        ''' <summary>
        ''' Turns the rows of GetGlossaryLinkDS for a list and tree item into GlossaryLink objects.
        ''' It returns Nothing for no rows or on error; a failure in GetGlossaryLinkDS arrives here
        ''' as its blank table with zero rows.
        ''' </summary>
        Public Function GetGlossaryLinkOBJ(ByVal GlossaryListID As Integer, ByVal TreeItemID As Integer) As BrivaVan.Transport.GlossaryLink()
            Try
                Dim _theDataSet As DataSet = GetGlossaryLinkDS(GlossaryListID, TreeItemID)
                Dim _theDataView As New DataView(_theDataSet.Tables(0))
                If _theDataView.Count > 0 Then
                    Dim aGlossaryLink(_theDataView.Count - 1) As BrivaVan.Transport.GlossaryLink
                    Dim drv As DataRowView
                    Dim counter As Integer = 0
                    For Each drv In _theDataView
                        aGlossaryLink(counter) = New BrivaVan.Transport.GlossaryLink(CInt(drv.Item("IDGlossaryLink")), CInt(drv.Item("GlossaryID")), CInt(drv.Item("TreeItemID")), CStr(drv.Item("AltTitle")), CInt(drv.Item("Sort")), CInt(drv.Item("Release")), CDate(drv.Item("LastUpdated")), CInt(drv.Item("GlossaryListID")), CInt(drv.Item("GlossaryTypeID")), CInt(drv.Item("IsHome")))
                        counter += 1
                    Next
                    Return aGlossaryLink
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        Public Function AddGlossaryLink(ByVal AltTitle As String, ByVal Sort As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal Release As Integer, ByVal isHome As Integer, Optional ByVal Recursive As Boolean = False) As Integer
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim cmdGlossaryLink As New SqlCommand("lgk_AddGlossaryLink", connectionGlossaryLink)
                cmdGlossaryLink.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossaryLink As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                pKeyGlossaryLink.Direction = ParameterDirection.Output
                cmdGlossaryLink.Parameters.Add(pKeyGlossaryLink)

                Dim pGlossaryIDGlossaryLink As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
                pGlossaryIDGlossaryLink.Value = GlossaryID
                cmdGlossaryLink.Parameters.Add(pGlossaryIDGlossaryLink)

                Dim pTreeItemIDGlossaryLink As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
                pTreeItemIDGlossaryLink.Value = TreeItemID
                cmdGlossaryLink.Parameters.Add(pTreeItemIDGlossaryLink)

                Dim pAltTitleGlossaryLink As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 250)
                pAltTitleGlossaryLink.Value = AltTitle
                cmdGlossaryLink.Parameters.Add(pAltTitleGlossaryLink)

                Dim pSortGlossaryLink As New SqlParameter("@Sort", SqlDbType.Int, 4)
                pSortGlossaryLink.Value = Sort
                cmdGlossaryLink.Parameters.Add(pSortGlossaryLink)

                Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                pRelease.Value = Release
                cmdGlossaryLink.Parameters.Add(pRelease)

                Dim pLastUpdatedGlossaryLink As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Link timestamps use Now, which keeps the time of day, unlike the Today stamp on
                ' entries.
                pLastUpdatedGlossaryLink.Value = Now
                cmdGlossaryLink.Parameters.Add(pLastUpdatedGlossaryLink)

                Dim pGlossaryListIDGlossaryLink As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
                pGlossaryListIDGlossaryLink.Value = GlossaryListID
                cmdGlossaryLink.Parameters.Add(pGlossaryListIDGlossaryLink)

                Dim pGlossaryTypeIDGlossaryLink As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossaryLink.Value = GlossaryTypeID
                cmdGlossaryLink.Parameters.Add(pGlossaryTypeIDGlossaryLink)

                Dim pIsHomeGlossaryLink As New SqlParameter("@IsHome", SqlDbType.Int, 4)
                pIsHomeGlossaryLink.Value = isHome
                cmdGlossaryLink.Parameters.Add(pIsHomeGlossaryLink)


                ' Recursive goes as a bit, 1 for True. What it changes on insert is decided by the
                ' procedure.
                Dim pRecursive As New SqlParameter("@Recursive", SqlDbType.Bit, 1)
                pRecursive.Value = Math.Abs(CInt(Recursive))
                cmdGlossaryLink.Parameters.Add(pRecursive)

                connectionGlossaryLink.Open()
                ExecuteNonQueryAndClose(cmdGlossaryLink)

                Return CInt(pKeyGlossaryLink.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Rewrites all stored fields of a link, stamps LastUpdated with Now, and returns True
        ''' unless an exception is caught. Unlike AddGlossaryLink, it takes IsHome from the caller
        ''' and has no Recursive flag.
        ''' </summary>
        Public Function UpdateGlossaryLink(ByVal IDGlossaryLink As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer, ByVal GlossaryListID As Integer, ByVal GlossaryTypeID As Integer, ByVal Release As Integer, ByVal IsHome As Integer) As Boolean
            Dim success As Boolean = True
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim cmdGlossaryLink As New SqlCommand("lgk_UpdateGlossaryLink", connectionGlossaryLink)
                cmdGlossaryLink.CommandType = CommandType.StoredProcedure

                Dim pKeyGlossaryLink As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                pKeyGlossaryLink.Value = IDGlossaryLink
                cmdGlossaryLink.Parameters.Add(pKeyGlossaryLink)

                Dim pGlossaryIDGlossaryLink As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
                pGlossaryIDGlossaryLink.Value = GlossaryID
                cmdGlossaryLink.Parameters.Add(pGlossaryIDGlossaryLink)

                Dim pTreeItemIDGlossaryLink As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
                pTreeItemIDGlossaryLink.Value = TreeItemID
                cmdGlossaryLink.Parameters.Add(pTreeItemIDGlossaryLink)

                Dim pAltTitleGlossaryLink As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 250)
                pAltTitleGlossaryLink.Value = AltTitle
                cmdGlossaryLink.Parameters.Add(pAltTitleGlossaryLink)

                Dim pSortGlossaryLink As New SqlParameter("@Sort", SqlDbType.Int, 4)
                pSortGlossaryLink.Value = Sort
                cmdGlossaryLink.Parameters.Add(pSortGlossaryLink)

                Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                pRelease.Value = Release
                cmdGlossaryLink.Parameters.Add(pRelease)

                Dim pLastUpdatedGlossaryLink As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                pLastUpdatedGlossaryLink.Value = Now
                cmdGlossaryLink.Parameters.Add(pLastUpdatedGlossaryLink)

                Dim pGlossaryListIDGlossaryLink As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
                pGlossaryListIDGlossaryLink.Value = GlossaryListID
                cmdGlossaryLink.Parameters.Add(pGlossaryListIDGlossaryLink)

                Dim pGlossaryTypeIDGlossaryLink As New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4)
                pGlossaryTypeIDGlossaryLink.Value = GlossaryTypeID
                cmdGlossaryLink.Parameters.Add(pGlossaryTypeIDGlossaryLink)

                Dim pIsHomeGlossaryLink As New SqlParameter("@IsHome", SqlDbType.Int, 4)
                pIsHomeGlossaryLink.Value = IsHome
                cmdGlossaryLink.Parameters.Add(pIsHomeGlossaryLink)


                connectionGlossaryLink.Open()
                ExecuteNonQueryAndClose(cmdGlossaryLink)

            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                success = False
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Runs lgk_FlipGlossaryLinkRelease and returns the Release value it writes back. Unlike
        ''' FlipGlossaryRelease, this method catches failures and returns 0, so a 0 result can mean
        ''' either the value written or a caught error.
        ''' </summary>
        Public Function FlipGlossaryLinkRelease(ByVal IDGlossaryLink As Integer) As Integer
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim cmdGlossaryLink As New SqlCommand("lgk_FlipGlossaryLinkRelease", connectionGlossaryLink)
                cmdGlossaryLink.CommandType = CommandType.StoredProcedure

                Dim pIDGlossaryLink As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
                pIDGlossaryLink.Value = IDGlossaryLink
                cmdGlossaryLink.Parameters.Add(pIDGlossaryLink)

                Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                pRelease.Direction = ParameterDirection.Output
                cmdGlossaryLink.Parameters.Add(pRelease)

                connectionGlossaryLink.Open()
                ExecuteNonQueryAndClose(cmdGlossaryLink)

                Return CInt(pRelease.Value)
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try


        End Function

        ''' <summary>
        ''' Bulk removal through lgk_DeleteGlossaryLinks, selected by list ID and entry ID, with
        ''' PortalID defaulting to -1. No Catch block, so errors reach the caller.
        ''' </summary>
        Public Sub DeleteGlossaryLinks(ByVal GlossaryListID As Integer, ByVal GlossaryID As Integer, Optional ByVal PortalID As Integer = -1)

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_DeleteGlossaryLinks", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossaryLink.Parameters.Add(pGlossaryListID)

            Dim pGlossaryID As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
            pGlossaryID.Value = GlossaryID
            cmdGlossaryLink.Parameters.Add(pGlossaryID)

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossaryLink.Parameters.Add(pPortalID)

            connectionGlossaryLink.Open()
            ExecuteNonQueryAndClose(cmdGlossaryLink)
        End Sub

        ''' <summary>
        ''' Sends the same three values as DeleteGlossaryLinks to lgk_PrepGlossaryLinks; what the
        ''' procedure does with them is decided there. Errors propagate.
        ''' </summary>
        Public Sub PrepGlossaryLinks(ByVal GlossaryListID As Integer, ByVal GlossaryID As Integer, Optional ByVal PortalID As Integer = -1)

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_PrepGlossaryLinks", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossaryLink.Parameters.Add(pGlossaryListID)

            Dim pGlossaryID As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
            pGlossaryID.Value = GlossaryID
            cmdGlossaryLink.Parameters.Add(pGlossaryID)

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossaryLink.Parameters.Add(pPortalID)

            connectionGlossaryLink.Open()
            ExecuteNonQueryAndClose(cmdGlossaryLink)

        End Sub

        ''' <summary>
        ''' Reader over lgk_GetGlossaryLink for a list and tree item, the same procedure
        ''' GetGlossaryLinkDS fills from. The caller closes the reader, and errors propagate.
        ''' </summary>
        Public Function GetGlossaryLinkSR(ByVal GlossaryListID As Integer, ByVal TreeItemID As Integer) As SqlDataReader

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_GetGlossaryLink", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossaryLink.Parameters.Add(pGlossaryListID)

            Dim pTreeItemID As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
            pTreeItemID.Value = TreeItemID
            cmdGlossaryLink.Parameters.Add(pTreeItemID)

            connectionGlossaryLink.Open()
            Return ExecuteReaderOrClose(cmdGlossaryLink)

        End Function

        ''' <summary>
        ''' DataSet version of GetGlossaryLinkSR with the blank-table fallback, which
        ''' GetGlossaryLinkOBJ depends on to return Nothing instead of throwing.
        ''' </summary>
        Public Function GetGlossaryLinkDS(ByVal GlossaryListID As Integer, ByVal TreeItemID As Integer) As DataSet
            Try
                Dim connectionGlossaryLink As New SqlConnection(mConnection)
                Dim adGlossaryLink As New SqlDataAdapter("lgk_GetGlossaryLink", connectionGlossaryLink)
                adGlossaryLink.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
                pGlossaryListID.Value = GlossaryListID
                adGlossaryLink.SelectCommand.Parameters.Add(pGlossaryListID)

                Dim pTreeItemID As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
                pTreeItemID.Value = TreeItemID
                adGlossaryLink.SelectCommand.Parameters.Add(pTreeItemID)

                Dim dsGlossaryLink As New DataSet
                adGlossaryLink.Fill(dsGlossaryLink)
                connectionGlossaryLink.Close()
                Return dsGlossaryLink
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim ds As New DataSet
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try

        End Function

        ''' <summary>
        ''' Reader over lgk_GetGlossaryLinks, selected by list, entry and optional portal; the
        ''' caller closes it.
        ''' </summary>
        Public Function GetGlossaryLinks(ByVal GlossaryListID As Integer, ByVal GlossaryID As Integer, Optional ByVal PortalID As Integer = -1) As SqlDataReader

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_GetGlossaryLinks", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossaryLink.Parameters.Add(pGlossaryListID)

            Dim pGlossaryID As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
            pGlossaryID.Value = GlossaryID
            cmdGlossaryLink.Parameters.Add(pGlossaryID)

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossaryLink.Parameters.Add(pPortalID)

            connectionGlossaryLink.Open()
            Return ExecuteReaderOrClose(cmdGlossaryLink)

        End Function

        ''' <summary>
        ''' Returns a reader, not a Boolean, over lgk_IsGlossaryLinks for the given list, entry and
        ''' tree item. The caller decides from its rows and must close it.
        ''' </summary>
        Public Function IsGlossaryLinks(ByVal GlossaryListID As Integer, ByVal GlossaryID As Integer, ByVal TreeItemID As Integer) As SqlDataReader

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_IsGlossaryLinks", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossaryLink.Parameters.Add(pGlossaryListID)

            Dim pGlossaryID As New SqlParameter("@GlossaryID", SqlDbType.Int, 4)
            pGlossaryID.Value = GlossaryID
            cmdGlossaryLink.Parameters.Add(pGlossaryID)

            Dim pTreeItemID As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
            pTreeItemID.Value = TreeItemID
            cmdGlossaryLink.Parameters.Add(pTreeItemID)

            connectionGlossaryLink.Open()
            Return ExecuteReaderOrClose(cmdGlossaryLink)

        End Function

        ''' <summary>
        ''' Reader over one link by ID, with no error handling. GetSingleGlossaryLinkOBJ and
        ''' GetSingleGlossaryLinkDS query the same procedure.
        ''' </summary>
        Public Function GetSingleGlossaryLink(ByVal itemId As Integer) As SqlDataReader

            Dim connectionGlossaryLink As New SqlConnection(mConnection)
            Dim cmdGlossaryLink As New SqlCommand("lgk_GetSingleGlossaryLink", connectionGlossaryLink)
            cmdGlossaryLink.CommandType = CommandType.StoredProcedure

            Dim param1 As New SqlParameter("@IDGlossaryLink", SqlDbType.Int, 4)
            param1.Value = itemId
            cmdGlossaryLink.Parameters.Add(param1)

            connectionGlossaryLink.Open()
            Return ExecuteReaderOrClose(cmdGlossaryLink)

        End Function
#End Region

        ''' <summary>
        ''' Wraps each auto-active glossary word of a portal in a tag inside TheString, rewriting
        ''' TheString in place because it is ByRef. For each row from GetAutoActiveByPortalSR, TagIt
        ''' receives the word, the current text, EscapeChars and a set of attributes: href from the
        ''' Glossary section's PrintLink, title set to the definition, and class set to CSSClass.
        ''' TagIt's result becomes the new text. The method returns True after all rows, or False
        ''' after a caught failure; in that case TheString keeps the tags applied by earlier rows.
        ''' </summary>
        Public Function AutoActivateText(ByRef TheString As String, ByRef SectionTypes As beldaVan.Data.Sections, ByVal TagName As String, ByVal PortalID As Integer, ByVal CSSClass As String, ByVal ParamArray EscapeChars() As String) As Boolean
            Dim _hTML As New PriteLix.Support.HTMLManipulator
            Dim dr As SqlDataReader
            Try
                ' An empty TagName falls back to a, and an empty CSSClass to linkwords.
                If TagName.Length = 0 Then
                    TagName = "a"
                End If
                If CSSClass.Length = 0 Then
                    CSSClass = "linkwords"
                End If
                ' Rows must carry IDGlossary, Define and Word columns, which the loop reads by
                ' name.
                dr = GetAutoActiveByPortalSR(PortalID)
                If Not (dr Is Nothing) Then
                    If dr.HasRows Then
                        ' A single Hashtable is reused for every word to hold the attributes
                        ' passed to TagIt.
                        Dim attributes As New Hashtable
                        While dr.Read
                            ' SectionTypes must hold a section keyed Glossary; its PrintLink turns
                            ' the entry ID into the link target.
                            attributes.Add("href", SectionTypes.Section("Glossary").PrintLink(CInt(dr.Item("IDGlossary"))))
                            attributes.Add("title", dr.Item("Define"))
                            attributes.Add("class", CSSClass)
                            ' Each word works on the output of the previous one, so words are
                            ' applied in the order the procedure returns them.
                            TheString = _hTML.TagIt(TagName, dr.Item("Word"), TheString, EscapeChars, attributes)
                            ' Clearing per row is required: Hashtable.Add throws on a key already
                            ' present, so without it the second word's href would fail.
                            attributes.Clear()

                        End While
                    End If
                End If
                ' Assigning to the function name sets the return value. If the Catch path runs,
                ' this line is skipped, and the Boolean default False is returned.
                AutoActivateText = True
            Catch ex As Exception
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                ' The reader is closed whether the loop finished or failed, and the local is then
                ' released.
                If Not (dr Is Nothing) Then dr.Close()
                dr = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills a DataSet from lgk_GetGlossaryDataSet for a node, an optional first-characters
        ''' filter, a type and a portal. There is no error handling, so failures throw.
        ''' </summary>
        Public Function GetGlossaryDataSet(ByVal wordNode As Integer, Optional ByVal charString As String = "", Optional ByVal GlossaryType As Integer = 0, Optional ByVal PortalID As Integer = (-1)) As DataSet
            If Len(wordNode) = 0 Then
                wordNode = 0
            End If
            Dim theData As DataSet
            Dim Connx As New SqlConnection(mConnection)
            Dim daQuest As New SqlDataAdapter("lgk_GetGlossaryDataSet", Connx)
            With daQuest
                .SelectCommand.CommandType = CommandType.StoredProcedure
                .SelectCommand.Parameters.Add(New SqlParameter("@nodeID", SqlDbType.Int, 4))
                .SelectCommand.Parameters("@nodeID").Value = wordNode
                .SelectCommand.Parameters.Add(New SqlParameter("@charString", SqlDbType.NVarChar, 75))
                ' A non-empty charString becomes a prefix pattern by appending %; for example, ab
                ' is sent as ab%. An empty one is sent as an empty string, and its meaning is left
                ' to the procedure. The parameter is sized 75.
                If charString.Length = 0 Then
                    .SelectCommand.Parameters("@charString").Value = ""
                Else
                    .SelectCommand.Parameters("@charString").Value = charString & "%"
                End If
                .SelectCommand.Parameters.Add(New SqlParameter("@GlossaryType", SqlDbType.Int, 4))
                .SelectCommand.Parameters("@GlossaryType").Value = GlossaryType
                .SelectCommand.Parameters.Add(New SqlParameter("@PortalID", SqlDbType.Int, 4))
                .SelectCommand.Parameters("@PortalID").Value = PortalID
            End With
            theData = New DataSet
            daQuest.Fill(theData)
            Connx.Close()
            Return theData
        End Function

        ''' <summary>
        ''' Same lookup as GetSingleGlossaryDS, but without a Catch block or the blank-table
        ''' fallback.
        ''' </summary>
        Public Function GetSingleGlossaryDataSet(ByVal itemId As Integer) As DataSet


            Dim Connx As New SqlConnection(mConnection)
            Dim daQuest As New SqlDataAdapter("lgk_GetSingleGlossary", Connx)
            daQuest.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim param1 As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
            param1.Value = itemId
            daQuest.SelectCommand.Parameters.Add(param1)

            Dim dsQuest As New DataSet
            daQuest.Fill(dsQuest)
            Connx.Close()
            Return dsQuest

        End Function

        Public Function GetAllGlossary(ByVal GroupTypeValue As Integer, Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal TreeItemID As Integer = 0, Optional ByVal ListTypeID As Integer = -1, Optional ByVal ListType As Integer = 3, Optional ByVal GroupTypes As Boolean = False, Optional ByVal ShowStatus As Boolean = False, Optional ByVal TreeListID As Integer = 0, Optional ByVal SectionID As Integer = 0, Optional ByVal ShowAll As Boolean = False) As DataSet

            Dim theSQL As String = ""
            Dim connectionObject As New SqlConnection(mConnection)
            Dim adapterObject As New SqlDataAdapter("SQLPassThrough", connectionObject)
            ' NText carries the whole statement, however long, as a single parameter value.
            Dim Query As New SqlParameter("@Query", SqlDbType.NText)
            Dim useRealLink As Boolean

            ' A positive TreeListID or TreeItemID switches every later branch to join GlossaryLink
            ' and show its AltTitle instead of Glossary.Title, because both filters are
            ' GlossaryLink columns.
            If (TreeListID > 0 Or TreeItemID > 0) Then useRealLink = True

            With adapterObject
                .SelectCommand.CommandType = CommandType.StoredProcedure

                ' This first Select writes only the start of the statement. ListType 2 also builds
                ' an outer query and opens a subquery, whose FROM and WHERE are the shared ones
                ' appended after it.
                Select Case ListType
                    Case 2 'newest ones (r ecent)
                        If NumberofRecs = 0 Then
                            theSQL = "SELECT Glossary.* "
                            theSQL &= "FROM Glossary WHERE "
                        Else
                            If Not ShowStatus Then
                                If Not useRealLink Then
                                    ' The DbComboText and DbComboValue aliases are the column
                                    ' names the caller receives whenever NumberofRecs is positive.
                                    theSQL = "SELECT TOP " & NumberofRecs & " Glossary.Title AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                    theSQL &= "FROM Glossary WHERE "
                                Else
                                    theSQL = "SELECT TOP " & NumberofRecs & " GlossaryLink.AltTitle AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                    theSQL &= "FROM Glossary INNER JOIN GlossaryLink ON Glossary.IDGlossary = GlossaryLink.GlossaryID WHERE "
                                    ' In link mode for ListType 2, the tree filters are applied
                                    ' both in the outer query and again inside the subquery built
                                    ' below.
                                    If TreeListID > 0 Then theSQL &= "(GlossaryLink.GlossaryListID = " & TreeListID & ") AND "
                                    If TreeItemID > 0 Then theSQL &= "(GlossaryLink.TreeItemID = " & TreeItemID & ") AND "
                                End If
                            Else
                                If Not useRealLink Then
                                    ' The release label maps -1 to (New), 0 to (Off), 1 to (Int)
                                    ' and anything else to (Ext), followed by the type's aValue
                                    ' and a space. For example, Release 1, aValue Noun and title
                                    ' Cache give (Int) Noun Cache.
                                    theSQL = "SELECT TOP " & NumberofRecs & " CASE Glossary.Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + Glossary.Title AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                    theSQL &= "FROM Glossary LEFT OUTER JOIN GlobalTypes ON Glossary.GlossaryTypeID = GlobalTypes.aNumber WHERE (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
                                Else
                                    theSQL = "SELECT TOP " & NumberofRecs & " CASE Glossary.Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + GlossaryLink.AltTitle AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                    theSQL &= "FROM Glossary INNER JOIN GlossaryLink ON Glossary.IDGlossary = GlossaryLink.GlossaryID LEFT OUTER JOIN GlobalTypes ON Glossary.GlossaryTypeID = GlobalTypes.aNumber WHERE (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
                                    If TreeListID > 0 Then theSQL &= "(GlossaryLink.GlossaryListID = " & TreeListID & ") AND "
                                    If TreeItemID > 0 Then theSQL &= "(GlossaryLink.TreeItemID = " & TreeItemID & ") AND "
                                End If
                            End If
                        End If
                        ' Opens the subquery. Everything appended from here lands inside it until
                        ' the ordering Select adds GROUP BY IDGlossary) to close it. The outer
                        ' query then keeps the rows whose IDs the subquery returned.
                        theSQL &= "IDGlossary IN (SELECT Glossary.IDGlossary "
                    Case Else
                        If NumberofRecs = 0 Then
                            ' For every ListType except 2, the statement is a single query, and
                            ' the shared FROM below follows the select list directly.
                            theSQL = "SELECT Glossary.* "
                        Else
                            If Not ShowStatus Then
                                If Not useRealLink Then
                                    theSQL = "SELECT TOP " & NumberofRecs & " Glossary.Title AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                Else
                                    theSQL = "SELECT TOP " & NumberofRecs & " GlossaryLink.AltTitle AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                End If
                            Else
                                If Not useRealLink Then
                                    theSQL = "SELECT TOP " & NumberofRecs & " CASE Glossary.Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + Glossary.Title AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                Else
                                    theSQL = "SELECT TOP " & NumberofRecs & " CASE Glossary.Release WHEN -1 THEN '(New) ' WHEN 0 THEN '(Off) ' WHEN 1 THEN '(Int) ' ELSE '(Ext) ' END + GlobalTypes.aValue + SPACE(1) + GlossaryLink.AltTitle AS DbComboText, Glossary.IDGlossary AS DbComboValue "
                                End If
                            End If
                        End If
                End Select

                ' Shared FROM clause for every ListType. The left join to GlobalTypes supplies the
                ' aValue used in labels and orderings.
                If Not useRealLink Then
                    theSQL &= "FROM Glossary LEFT OUTER JOIN GlobalTypes ON Glossary.GlossaryTypeID = GlobalTypes.aNumber "
                Else
                    theSQL &= "FROM Glossary INNER JOIN GlossaryLink ON Glossary.IDGlossary = GlossaryLink.GlossaryID LEFT OUTER JOIN GlobalTypes ON Glossary.GlossaryTypeID = GlobalTypes.aNumber "
                End If
                ' Every condition ends with AND and a space, so the text always ends in AND at
                ' this stage. That ending is either followed by the Partial condition or cut off
                ' below.
                theSQL &= "WHERE (GlobalTypes.GroupType = " & GroupTypeValue & ") AND "
                If TreeListID > 0 Then theSQL &= "(GlossaryLink.GlossaryListID = " & TreeListID & ") AND "
                If TreeItemID > 0 Then theSQL &= "(GlossaryLink.TreeItemID = " & TreeItemID & ") AND "

                If useRealLink Then
                    ' ListTypeID -1 means no type filter. Any other value matches that type or
                    ' rows whose type is -1, so rows typed -1 appear under every type.
                    If ListTypeID > -1 Then theSQL &= "((GlossaryLink.GlossaryTypeID = " & ListTypeID & ") OR (GlossaryLink.GlossaryTypeID = -1)) AND "
                Else
                    If ListTypeID > -1 Then theSQL &= "((Glossary.GlossaryTypeID = " & ListTypeID & ") OR (Glossary.GlossaryTypeID = -1)) AND "
                End If

                ' GlobalTypes is always filtered by PortalID, even when it is -1. The Glossary
                ' portal test below is added only for PortalID 0 or above, and it also admits rows
                ' stored with PortalID -1.
                theSQL &= "(GlobalTypes.Release <> 0) AND "
                theSQL &= "(GlobalTypes.PortalID  = " & PortalID & ") AND "

                If PortalID > -1 Then
                    theSQL &= "((Glossary.PortalID = " & PortalID & ") OR (Glossary.PortalID = -1)) AND "
                End If

                ' Without ShowAll, only entries with Release above 0 are listed; in link mode, the
                ' link's own Release must also be non-zero.
                If Not ShowAll Then
                    If Not useRealLink Then
                        theSQL &= "(Glossary.Release > 0) AND "
                    Else
                        theSQL &= "(GlossaryLink.Release <> 0) AND (Glossary.Release > 0) AND "
                    End If
                End If


                ' Any non-zero length counts as True. The value .. selects titles whose first
                ' character is not an ASCII letter, that is, code outside 65 to 90 and 97 to 122.
                ' Any other value is a title prefix, with single quotes doubled so a quote stays
                ' inside the string literal; for example, O'B becomes LIKE N'O''B%'.
                If [Partial].Length Then
                    If Not useRealLink Then
                        If [Partial] = ".." Then
                            theSQL &= "(UNICODE(LEFT(Glossary.Title,1)) NOT BETWEEN 65 AND 90 AND UNICODE(LEFT(Glossary.Title,1)) NOT BETWEEN 97 AND 122) "
                        Else
                            theSQL &= "(Glossary.Title LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                    Else
                        If [Partial] = ".." Then
                            theSQL &= "(UNICODE(LEFT(GlossaryLink.AltTitle,1)) NOT BETWEEN 65 AND 90 AND UNICODE(LEFT(GlossaryLink.AltTitle,1)) NOT BETWEEN 97 AND 122) "
                        Else
                            theSQL &= "(GlossaryLink.AltTitle LIKE N'" & [Partial].Replace("'", "''") & "%') "
                        End If
                    End If
                Else
                    ' With no Partial filter, the last four characters are always AND and a space,
                    ' and they are removed. For example, a string ending in (Glossary.Release > 0)
                    ' AND becomes one ending in (Glossary.Release > 0) with a trailing space.
                    theSQL = Left(theSQL, theSQL.Length - 4)
                End If

                ' Second Select appends the ending: ORDER BY for 3 and 1, the subquery close plus
                ' ORDER BY for 2, and for any other value an extra SectionCounts condition with no
                ' ORDER BY.
                Select Case ListType
                    Case 3 'Next
                        If GroupTypes Then
                            theSQL &= "ORDER BY GlobalTypes.aValue, Glossary.Title"
                        Else
                            theSQL &= "ORDER BY Glossary.Title"
                        End If
                    Case 2 'newest ones (r ecent)
                        If GroupTypes Then
                            ' Closes the subquery opened for ListType 2. The ORDER BY then applies
                            ' to the outer query, so newest CreatedDate comes first, with ties
                            ' ordered by title.
                            theSQL &= "GROUP BY IDGlossary) ORDER BY GlobalTypes.aValue, Glossary.CreatedDate DESC, Glossary.Title"
                        Else
                            theSQL &= "GROUP BY IDGlossary) ORDER BY Glossary.CreatedDate DESC, Glossary.Title"
                        End If
                    Case 1 'featured ones (suggested)
                        If GroupTypes Then
                            ' Higher SuggestedFlag values come first; entries with equal flags are
                            ' ordered by title.
                            theSQL &= "ORDER BY GlobalTypes.aValue, Glossary.SuggestedFlag DESC, Glossary.Title"
                        Else
                            theSQL &= "ORDER BY Glossary.SuggestedFlag DESC, Glossary.Title"
                        End If
                    Case Else
                        ' Keeps entries whose ID is among the 100 largest itemID values that
                        ' SectionCounts holds for SectionID. It is joined with AND after the
                        ' conditions already present.
                        theSQL &= " AND (Glossary.IDGlossary IN (SELECT TOP 100 itemID AS IDGlossary FROM SectionCounts WHERE (SectionID = " & SectionID & ") GROUP BY itemID ORDER BY itemID DESC))"
                End Select

                ' Example: GroupTypeValue 5, Partial b, PortalID 2, ListType 3 and the other
                ' arguments at their defaults produce: SELECT Glossary.* FROM Glossary LEFT OUTER
                ' JOIN GlobalTypes ON ... WHERE (GlobalTypes.GroupType = 5) AND
                ' (GlobalTypes.Release <> 0) AND (GlobalTypes.PortalID = 2) AND
                ' ((Glossary.PortalID = 2) OR (Glossary.PortalID = -1)) AND (Glossary.Release > 0)
                ' AND (Glossary.Title LIKE N'b%') ORDER BY Glossary.Title.
                Query.Value = theSQL
                .SelectCommand.Parameters.Add(Query)

                'Execute query and create DataSet
                Dim dsObject As New DataSet
                .Fill(dsObject)

                connectionObject.Close()

                Return dsObject

            End With
        End Function

        ''' <summary>
        ''' Searches entries in two stages. First it runs an ID query: each term is matched with
        ''' LIKE in the title (the link's AltTitle when FolderID is positive), in Define, or in
        ''' both, and a numeric term can also match IDGlossary; AllWords joins terms with AND,
        ''' otherwise with OR. Then, for the hit IDs, it counts how often each term occurs in Title
        ''' and Define, sums those counts per ID, and returns the full rows with the sum in the
        ''' Occurence column.
        ''' </summary>
        Public Function SearchAllWords(ByVal AllWords As Boolean, ByVal IsTitle As Boolean, ByVal IsBody As Boolean, ByVal IsNumber As Boolean, ByVal FolderID As Integer, ByVal TypeID As Integer, ByVal UsersID As Integer, ByVal DateRange As Integer, ByVal PortalID As Integer, ByVal ShowAll As Boolean, ByVal ParamArray SearchText() As String) As DataSet

            Dim alreadyNumber As Boolean = False
            Dim strNumber As String = ""
            Dim theSQL As String
            Dim Counter As Integer
            Dim TitleString As String = ""
            Dim theConn As New SqlConnection(mConnection)
            Dim Comm As New SqlDataAdapter("SQLPassThrough", theConn)
            With Comm
                .SelectCommand.CommandType = CommandType.StoredProcedure
                ' The first stage runs through SQLPassThrough, like GetAllGlossary, with the whole
                ' statement in this NText parameter.
                Dim queRy0 As New SqlParameter("@Query", SqlDbType.NText)

                ' A positive FolderID joins GlossaryLink, so title tests use the link's AltTitle
                ' and the folder filter below can test TreeItemID.
                If FolderID > 0 Then
                    TitleString = "GlossaryLink.AltTitle"
                    theSQL = "SELECT Glossary.IDGlossary FROM Glossary INNER JOIN GlossaryLink ON Glossary.IDGlossary = GlossaryLink.GlossaryID "
                Else
                    TitleString = "Glossary.Title"
                    theSQL = "SELECT Glossary.IDGlossary FROM Glossary "
                End If
                ' Opens the parenthesis that groups all term conditions. It is closed after the
                ' loop, before the fixed filters are added.
                theSQL &= "WHERE ("
                ' Terms are trimmed of spaces before use, and single quotes are doubled in every
                ' LIKE pattern.
                For Counter = SearchText.GetLowerBound(0) To SearchText.GetUpperBound(0)
                    strNumber = ""
                    ' strNumber adds an ID alternative inside the same parentheses as the text
                    ' test. With IsNumber, a term such as 42 matches either the text or the entry
                    ' whose IDGlossary is 42.
                    If IsNumber And IsNumeric(SearchText(Counter).Trim(" ")) Then
                        strNumber = " OR Glossary.IDGlossary=" & NumericLiteral(SearchText(Counter).Trim(" ")) & " "
                    End If
                    ' In AllWords mode, each term's group ends with AND and a space, so every term
                    ' must match.
                    If AllWords Then
                        If IsTitle And IsBody Then
                            theSQL &= "(" & TitleString & " LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%' OR Glossary.Define LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") AND "
                        ElseIf IsTitle Then
                            theSQL &= "(" & TitleString & " LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") AND "
                        ElseIf IsBody Then
                            theSQL &= "(Glossary.Define LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") AND "
                        ElseIf IsNumber And IsNumeric(SearchText(Counter).Trim(" ")) Then
                            theSQL &= "(Glossary.IDGlossary =" & NumericLiteral(SearchText(Counter).Trim(" ")) & ") "
                        End If
                    Else
                        ' In any-word mode, each group is followed by OR plus two spaces, except
                        ' the last, which gets AND and a space. Both endings are four characters,
                        ' so the single Left cut after the loop removes whichever came last.
                        ' Example with title only and terms foo and bar: (Glossary.Title LIKE
                        ' N'%foo%') OR (Glossary.Title LIKE N'%bar%') AND, which after the cut
                        ' leaves the two groups joined by OR.
                        If IsTitle And IsBody Then
                            theSQL &= "(" & TitleString & " LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%' OR Glossary.Define LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") "
                        ElseIf IsTitle Then
                            theSQL &= "(" & TitleString & " LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") "
                        ElseIf IsBody Then
                            theSQL &= "(Glossary.Define LIKE N'%" & SearchText(Counter).Trim(" ").Replace("'", "''") & "%'" & strNumber & ") "
                        ElseIf IsNumber And IsNumeric(SearchText(Counter).Trim(" ")) Then
                            theSQL &= "(Glossary.IDGlossary =" & NumericLiteral(SearchText(Counter).Trim(" ")) & ") "
                        End If

                        If Counter = SearchText.GetUpperBound(0) Then
                            theSQL &= "AND "
                        Else
                            theSQL &= "OR  "
                        End If
                    End If
                Next
                ' Drops the four-character connector after the last term. The term list is then
                ' closed with a parenthesis and followed by AND.
                theSQL = Left(theSQL, theSQL.Length - 4)
                theSQL &= ") AND "
                ' Link mode only: keeps entries linked under the given folder's TreeItemID.
                If FolderID > 0 Then
                    theSQL &= "GlossaryLink.TreeItemID=" & FolderID & " AND "
                End If
                ' -1 means all portals; any other value, including 0, filters on
                ' Glossary.PortalID.
                If PortalID <> -1 Then
                    theSQL &= "Glossary.PortalID=" & PortalID & " AND "
                End If
                ' Unless ShowAll is set, only entries with Release above 1 are found, a stricter
                ' test than the Release above 0 used in GetAllGlossary.
                If Not ShowAll Then
                    theSQL &= "Glossary.Release > 1 AND "
                End If
                If UsersID > 0 Then
                    theSQL &= "Glossary.CreatedByUserID = " & UsersID & " AND "
                End If
                ' DateRange counts days through DATEDIFF(d, LastUpdated, getdate()). For example,
                ' 7 keeps entries whose LastUpdated falls fewer than 7 day boundaries before
                ' today.
                If DateRange > 0 Then
                    theSQL &= "DATEDIFF(d,LastUpdated, getdate()) < " & DateRange & " AND "
                End If
                ' Removes the final AND and space, which is always present at this point, leaving
                ' a trailing space.
                theSQL = Left(theSQL, theSQL.Length - 4)

                queRy0.Value = theSQL
                .SelectCommand.Parameters.Add(queRy0)

                'Execute query and create DataSet
                Dim dsObject As New DataSet
                .Fill(dsObject)

                theConn.Close()

                ' Scoring runs only when the ID query found rows; otherwise the ID-only DataSet
                ' from the first stage is returned as is.
                If dsObject.Tables(0).Rows.Count > 0 Then
                    Dim ctr1 As Integer
                    ' Maps each hit ID to its running score, starting at 0. Hashtable.Add throws
                    ' if the ID query returns the same IDGlossary twice, so the hit list must hold
                    ' each ID once. idListBuilder builds the same IDs as a comma list, e.g.
                    ' "4, 9, 15", and the last ", " is cut off.
                    Dim scores As New Hashtable(dsObject.Tables(0).Rows.Count)
                    Dim idListBuilder As New System.Text.StringBuilder
                    For ctr1 = 0 To dsObject.Tables(0).Rows.Count - 1
                        scores.Add(dsObject.Tables(0).Rows(ctr1)("IDGlossary"), 0)
                        idListBuilder.Append(dsObject.Tables(0).Rows(ctr1)("IDGlossary") & ", ")
                    Next
                    Dim idList As String
                    idList = Left(idListBuilder.ToString, idListBuilder.ToString.Length - 2)

                    ' Title scoring runs one query per term against the hit IDs only, so its cost
                    ' grows with the number of terms, not the table size.
                    If IsTitle Then
                        'Search Fields
                        For Counter = SearchText.GetLowerBound(0) To SearchText.GetUpperBound(0)
                            ' Counts non-overlapping occurrences of the term in Title as the
                            ' length removed by REPLACE divided by the term's length. Example:
                            ' Title data and database with term data has 17 characters; removing
                            ' both matches leaves 9, and (17 - 9) / 4 = 2.
                            theSQL = "SELECT ( LEN( Title ) - LEN( REPLACE( Title , '" & SearchText(Counter).Trim(" ").Replace("'", "''") & "' , '' ) ) ) / LEN( '" & SearchText(Counter).Trim(" ").Replace("'", "''") & "' ) AS theCount, IDGlossary FROM Glossary WHERE IDGlossary IN (" & idList & ") ORDER BY theCount DESC"

                            ' Each term opens a fresh connection. CloseConnection together with
                            ' the Finally below closes the reader and that connection even if
                            ' updating a score throws.
                            Dim connectionObject As New SqlConnection(mConnection)
                            Dim commandObject As New SqlCommand("SQLPassThrough", connectionObject)
                            commandObject.CommandType = CommandType.StoredProcedure
                            Dim Query As New SqlParameter("@Query", SqlDbType.NText)
                            Query.Value = theSQL
                            commandObject.Parameters.Add(Query)
                            'Execute query and return result
                            connectionObject.Open()
                            Dim drObject As SqlDataReader = commandObject.ExecuteReader(CommandBehavior.CloseConnection)

                            Try
                            If Not (drObject Is Nothing) Then
                                If drObject.HasRows Then
                                    While drObject.Read
                                        ' Adds the term's count to the ID's running score. The
                                        ' stored value is an Object, so += relies on late-bound
                                        ' addition. The IDs come only from idList, so each one
                                        ' already has an entry in scores.
                                        scores.Item(drObject.Item("IDGlossary")) += drObject.Item("theCount")
                                    End While
                                End If
                            End If
                            Finally
                                drObject.Close()
                            End Try
                        Next
                    End If

                    ' Body scoring adds to the same totals, so a term found twice in the title and
                    ' once in Define scores 3 for that entry.
                    If IsBody Then
                        'Search Fields
                        For Counter = SearchText.GetLowerBound(0) To SearchText.GetUpperBound(0)
                            ' Same occurrence count as for titles, applied to the Define column.
                            theSQL = "SELECT ( LEN( Define ) - LEN( REPLACE( Define , '" & SearchText(Counter).Trim(" ").Replace("'", "''") & "' , '' ) ) ) / LEN( '" & SearchText(Counter).Trim(" ").Replace("'", "''") & "' ) AS theCount, IDGlossary FROM Glossary WHERE IDGlossary IN (" & idList & ") ORDER BY theCount DESC"

                            Dim connectionObject As New SqlConnection(mConnection)
                            Dim commandObject As New SqlCommand("SQLPassThrough", connectionObject)
                            commandObject.CommandType = CommandType.StoredProcedure
                            Dim Query As New SqlParameter("@Query", SqlDbType.NText)
                            Query.Value = theSQL
                            commandObject.Parameters.Add(Query)
                            'Execute query and return result
                            connectionObject.Open()
                            Dim drObject As SqlDataReader = commandObject.ExecuteReader(CommandBehavior.CloseConnection)

                            Try
                            If Not (drObject Is Nothing) Then
                                If drObject.HasRows Then
                                    While drObject.Read
                                        scores.Item(drObject.Item("IDGlossary")) += drObject.Item("theCount")
                                    End While
                                End If
                            End If
                            Finally
                                drObject.Close()
                            End Try
                        Next
                    End If

                    ' The final fetch uses a new connection and adapter, because theConn and Comm
                    ' were used for the ID query.
                    Dim theConn1 As New SqlConnection(mConnection)
                    Dim Comm1 As New SqlDataAdapter("SQLPassThrough", theConn1)
                    With Comm1
                        .SelectCommand.CommandType = CommandType.StoredProcedure
                        Dim queRy1 As New SqlParameter("@Query", SqlDbType.NText)
                        ' Final rows contain every Glossary column, the creator's ScreenName
                        ' through a left join, so entries without a matching user still appear
                        ' with a null name, and a placeholder Occurence column filled in below.
                        theSQL = "SELECT Glossary.*, Users.ScreenName, '0' AS Occurence FROM Glossary LEFT OUTER JOIN Users ON Glossary.CreatedByUserID = Users.IDUsers WHERE IDGlossary IN (" & idList & ")"
                        queRy1.Value = theSQL
                        .SelectCommand.Parameters.Add(queRy1)
                        'Execute query and create DataSet
                        Dim ds1 As New DataSet
                        .Fill(ds1)
                        theConn1.Close()

                        For ctr1 = 0 To ds1.Tables(0).Rows.Count - 1
                            ' Copies each row's score from scores, looked up by IDGlossary.
                            ds1.Tables(0).Rows(ctr1).Item("Occurence") = scores(ds1.Tables(0).Rows(ctr1).Item("IDGlossary"))
                        Next
                        ' Rows come back in the order the final query returns them; the scores are
                        ' attached to the rows, but the rows are not sorted by them.
                        Return ds1
                    End With
                Else
                    Return dsObject
                End If

            End With

        End Function

        ''' <summary>
        ''' Rewrites a term already accepted by IsNumeric as a number in the invariant culture, so
        ''' the SQL text always uses a dot as decimal separator whatever the thread culture. For
        ''' example, 42 stays 42, and 1,5 under a comma-decimal culture becomes 1.5.
        ''' </summary>
        Private Function NumericLiteral(ByVal value As String) As String
            Return CDbl(value).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Function GetGlobalTypeByGlossaryList(ByVal IDGlossaryList As Integer, ByVal defGlobalType As Integer) As Integer

            Dim connectionObject As New SqlConnection(mConnection)
            Dim commandObject As New SqlCommand("lgk_GetGlobalTypeByGlossaryList", connectionObject)

            With commandObject
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDGlossaryList", SqlDbType.Int))
                .Parameters("@IDGlossaryList").Value = IDGlossaryList
                .Parameters.Add(New SqlParameter("@GlossaryTypeID", SqlDbType.Int, 4))
                .Parameters("@GlossaryTypeID").Direction = ParameterDirection.Output
            End With

            'Execute query
            connectionObject.Open()
            ExecuteNonQueryAndClose(commandObject)
            ' After execution, an output the procedure did not set holds DBNull.Value. That case
            ' returns the supplied default instead of failing in CInt.
            If Not commandObject.Parameters("@GlossaryTypeID").Value Is Nothing And Not commandObject.Parameters("@GlossaryTypeID").Value Is DBNull.Value Then
                Return CInt(commandObject.Parameters("@GlossaryTypeID").Value)
            Else
                Return defGlobalType
            End If

        End Function
        ''' <summary>
        ''' Refills aDrop with one item per glossary list of the portal, with text from iName and
        ''' value from IDglossaryList, optionally preceded by an AllText item valued -1. The item
        ''' whose ID equals SelectedList is selected, and IDTreeBar, passed ByRef, receives that
        ''' row's IDTreeBar. A SelectedList of 0 or below selects the AllText item instead. With no
        ''' rows, a NoText item valued -1 is added after any AllText item. An empty AllText or
        ''' NoText leaves that item out.
        ''' </summary>
        Public Sub GlossaryFocusDropdown(ByVal SelectedList As Integer, ByRef aDrop As System.Web.UI.WebControls.DropDownList, Optional ByVal PortalID As Integer = (-1), Optional ByVal NoText As String = "No Lists", Optional ByVal AllText As String = "Not Specified", Optional ByRef IDTreeBar As Integer = -1)
            Dim appItem, selItem As System.Web.UI.WebControls.ListItem
            ' The reader comes from GetglossaryListSR, so a failed query arrives here as Nothing
            ' and is handled like an empty result.
            Dim dr As SqlDataReader = GetglossaryListSR(PortalID)
            If Not aDrop Is Nothing Then aDrop.Items.Clear()
            If AllText.Length Then
                ' ListItem values are strings, so -1 becomes the text -1 through implicit
                ' conversion.
                appItem = New ListItem(AllText, -1)
                If SelectedList <= 0 Then selItem = appItem
                aDrop.Items.Add(appItem)
            End If
            ' AndAlso stops before HasRows when the reader is Nothing.
            If Not (dr Is Nothing) AndAlso dr.HasRows Then
                While dr.Read
                    ' A row that fails to convert or be added is skipped: the error is cleared and
                    ' the loop moves on to the next row.
                    Try
                        appItem = New ListItem(dr.Item("iName"), CStr(dr.Item("IDGlossaryList")))
                        ' The comparison is late-bound against the column value. If several rows
                        ' match SelectedList, the last one read becomes the selection.
                        If SelectedList = dr.Item("IDGlossaryList") Then
                            selItem = appItem
                            IDTreeBar = CInt(dr.Item("IDTreeBar"))
                        End If
                        aDrop.Items.Add(appItem)
                    Catch Ex As Exception
                        Err.Clear()
                    End Try
                End While
                ' Selection is applied once after the loop, so exactly one item is marked, even
                ' when the AllText item was chosen first.
                If Not selItem Is Nothing Then selItem.Selected = True
            Else
                If NoText.Length Then
                    aDrop.Items.Add(New ListItem(NoText, -1))
                End If
            End If
            ' Closes the reader obtained above; the Nothing test covers a failed
            ' GetglossaryListSR.
            If Not dr Is Nothing Then dr.Close()
        End Sub

        ''' <summary>
        ''' Reader over lgk_GetSingleGlossaryShort for one entry, with GroupType defaulting to -1.
        ''' The caller closes it, and errors propagate.
        ''' </summary>
        Public Function GetSingleGlossaryShort(ByVal IDGlossary As Integer, Optional ByVal GroupType As Integer = -1) As SqlDataReader

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_GetSingleGlossaryShort", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pIDGlossary As New SqlParameter("@IDGlossary", SqlDbType.Int, 4)
            pIDGlossary.Value = IDGlossary
            cmdGlossary.Parameters.Add(pIDGlossary)

            Dim pGroupType As New SqlParameter("@GroupType", SqlDbType.Int, 4)
            pGroupType.Value = GroupType
            cmdGlossary.Parameters.Add(pGroupType)

            connectionGlossary.Open()
            Return ExecuteReaderOrClose(cmdGlossary)

        End Function

        ''' <summary>
        ''' Returns the StartItemID that the procedure writes for a list, or -1 when that output is
        ''' null. There is no Catch block.
        ''' </summary>
        Public Function GetStartItemByGlossaryList(ByVal IDGlossaryList As Integer) As Integer

            Dim connectionObject As New SqlConnection(mConnection)
            Dim commandObject As New SqlCommand("lgk_GetStartItemByGlossaryList", connectionObject)

            With commandObject
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDGlossaryList", SqlDbType.Int))
                .Parameters("@IDGlossaryList").Value = IDGlossaryList
                ' Parameters.Add returns the parameter it added, so Direction is set on it in the
                ' same statement.
                .Parameters.Add(New SqlParameter("@StartItemID", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
            End With

            'Execute query
            connectionObject.Open()
            ExecuteNonQueryAndClose(commandObject)
            If Not commandObject.Parameters("@StartItemID").Value Is Nothing And Not commandObject.Parameters("@StartItemID").Value Is DBNull.Value Then
                Return CInt(commandObject.Parameters("@StartItemID").Value)
            Else
                Return -1
            End If

        End Function

        Public Function GetGlossaryListByGlossary(ByVal IDGlossary As Integer) As Integer

            Dim connectionObject As New SqlConnection(mConnection)
            Dim commandObject As New SqlCommand("lgk_GetGlossaryListByGlossary", connectionObject)

            With commandObject
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@IDGlossary", SqlDbType.Int))
                .Parameters("@IDGlossary").Value = IDGlossary
                .Parameters.Add(New SqlParameter("@IDGlossaryList", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
            End With

            'Execute query
            connectionObject.Open()
            ExecuteNonQueryAndClose(commandObject)
            If Not commandObject.Parameters("@IDGlossaryList").Value Is Nothing And Not commandObject.Parameters("@IDGlossaryList").Value Is DBNull.Value Then
                Return CInt(commandObject.Parameters("@IDGlossaryList").Value)
            Else
                Return -1
            End If

        End Function

        ''' <summary>
        ''' Sends a Release value as input to lgk_FlipGlossaryByTreeItem for a list, with tree item
        ''' and type both defaulting to -1; the procedure decides how -1 widens the selection.
        ''' Errors propagate.
        ''' </summary>
        Public Sub FlipGlossaryByTreeItem(ByVal Release As Integer, ByVal GlossaryListID As Integer, Optional ByVal IDTreeItem As Integer = -1, Optional ByVal GlossaryType As Integer = -1)

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_FlipGlossaryByTreeItem", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pIDTreeItem As New SqlParameter("@IDTreeItem", SqlDbType.Int, 4)
            pIDTreeItem.Value = IDTreeItem
            cmdGlossary.Parameters.Add(pIDTreeItem)

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossary.Parameters.Add(pGlossaryListID)

            Dim pGlossaryType As New SqlParameter("@GlossaryType", SqlDbType.Int, 4)
            pGlossaryType.Value = GlossaryType
            cmdGlossary.Parameters.Add(pGlossaryType)

            Dim pRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            pRelease.Value = Release
            cmdGlossary.Parameters.Add(pRelease)

            connectionGlossary.Open()
            ExecuteNonQueryAndClose(cmdGlossary)

        End Sub

        ''' <summary>
        ''' DataSet version of GetGlossaryByTreeItem with the same four parameters. There is no
        ''' fallback, so errors throw.
        ''' </summary>
        Public Function GetGlossaryByTreeItemDS(ByVal GlossaryListID As Integer, Optional ByVal IDTreeItem As Integer = -1, Optional ByVal GlossaryType As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim adGlossary As New SqlDataAdapter("lgk_GetGlossaryByTreeItem", connectionGlossary)
            adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim pIDTreeItem As New SqlParameter("@IDTreeItem", SqlDbType.Int, 4)
            pIDTreeItem.Value = IDTreeItem
            adGlossary.SelectCommand.Parameters.Add(pIDTreeItem)

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            adGlossary.SelectCommand.Parameters.Add(pGlossaryListID)

            Dim pGlossaryType As New SqlParameter("@GlossaryType", SqlDbType.Int, 4)
            pGlossaryType.Value = GlossaryType
            adGlossary.SelectCommand.Parameters.Add(pGlossaryType)

            Dim pShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            pShowAll.Value = Math.Abs(CInt(ShowAll))
            adGlossary.SelectCommand.Parameters.Add(pShowAll)

            Dim dsGlossary As New DataSet
            adGlossary.Fill(dsGlossary)
            connectionGlossary.Close()
            Return dsGlossary

        End Function

        ''' <summary>
        ''' Reader over lgk_GetGlossaryByTreeItem, with ShowAll sent as bit 1 or 0. The caller
        ''' closes the reader.
        ''' </summary>
        Public Function GetGlossaryByTreeItem(ByVal GlossaryListID As Integer, Optional ByVal IDTreeItem As Integer = -1, Optional ByVal GlossaryType As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_GetGlossaryByTreeItem", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pIDTreeItem As New SqlParameter("@IDTreeItem", SqlDbType.Int, 4)
            pIDTreeItem.Value = IDTreeItem
            cmdGlossary.Parameters.Add(pIDTreeItem)

            Dim pGlossaryListID As New SqlParameter("@GlossaryListID", SqlDbType.Int, 4)
            pGlossaryListID.Value = GlossaryListID
            cmdGlossary.Parameters.Add(pGlossaryListID)

            Dim pGlossaryType As New SqlParameter("@GlossaryType", SqlDbType.Int, 4)
            pGlossaryType.Value = GlossaryType
            cmdGlossary.Parameters.Add(pGlossaryType)

            Dim pShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            pShowAll.Value = Math.Abs(CInt(ShowAll))
            cmdGlossary.Parameters.Add(pShowAll)

            connectionGlossary.Open()
            Return ExecuteReaderOrClose(cmdGlossary)

        End Function

        ''' <summary>
        ''' Reader over the auto-active entries of a portal. AutoActivateText reads IDGlossary,
        ''' Define and Word from it and closes it.
        ''' </summary>
        Public Function GetAutoActiveByPortalSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_GetAutoActiveByPortal", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossary.Parameters.Add(pPortalID)

            connectionGlossary.Open()
            Return ExecuteReaderOrClose(cmdGlossary)

        End Function

        ''' <summary>
        ''' Reader over lgk_GetGlossaryByPortal for a portal, PortalID defaulting to -1; the caller
        ''' closes it.
        ''' </summary>
        Public Function GetGlossaryByPortalSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim cmdGlossary As New SqlCommand("lgk_GetGlossaryByPortal", connectionGlossary)
            cmdGlossary.CommandType = CommandType.StoredProcedure

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            cmdGlossary.Parameters.Add(pPortalID)

            connectionGlossary.Open()
            Return ExecuteReaderOrClose(cmdGlossary)

        End Function

        ''' <summary>
        ''' Same procedure as GetGlossaryByPortalSR, loaded into a DataSet, with no Catch block or
        ''' blank-table fallback.
        ''' </summary>
        Public Function GetGlossaryByPortalDS(Optional ByVal PortalID As Integer = -1) As DataSet

            Dim connectionGlossary As New SqlConnection(mConnection)
            Dim adGlossary As New SqlDataAdapter("lgk_GetGlossaryByPortal", connectionGlossary)
            adGlossary.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim pPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            pPortalID.Value = PortalID
            adGlossary.SelectCommand.Parameters.Add(pPortalID)

            Dim dsGlossary As New DataSet
            adGlossary.Fill(dsGlossary)
            connectionGlossary.Close()
            Return dsGlossary

        End Function

    End Class

End Namespace
