' Maps three levels of stored layout records (tables, their rows and each row's cells) between SQL
' Server stored procedures and the CustomTables, CustomRows and CustomCells objects, plus one
' filtered table listing built as SQL text. Every level follows the same pattern. Add inserts and
' reads the new key from an output parameter, Update overwrites every column, Save picks one of
' the two by the key on the object, and SaveAll loops Save over an array. Reads come as an open
' SqlDataReader (SR), a filled DataSet (DS) or typed objects (OBJ), and each OBJ list is built
' from the matching DS call. Every call opens its own connection from the inherited mConnection
' string, so no connection or transaction spans two calls. Methods with a Catch route errors
' through the inherited ThrowErrors switch and then return a fallback value; methods without one
' let exceptions reach the caller.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Web
Imports System.Web.HttpContext
Imports System.Math
Imports beldaVan
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel
Imports Xheo.Licensing

Namespace Data

    ''' <summary>
    ''' Data-access class for the custom table, row and cell records. The LicenseProvider attribute
    ''' names ExtendedLicenseProvider as the provider that LicenseManager.Validate consults in the
    ''' constructor. From the base class it uses the connection string mConnection, the ThrowErrors
    ''' switch and the helpers RaiseError, ExecuteNonQueryAndClose and ExecuteReaderOrClose; none of
    ''' these is defined here.
    ''' </summary>
    <LicenseProvider(GetType(ExtendedLicenseProvider))> Public Class CustomTablesDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' License granted by LicenseManager in the constructor and kept so Dispose can release it.
        ''' It is Nothing before validation succeeds and again after Dispose has released it.
        ''' </summary>
        Private _license As License = Nothing

        ''' <summary>
        ''' Releases the license only when called with disposing True; with False the field is left
        ''' alone. Setting the field to Nothing afterwards turns a second call into a no-op instead
        ''' of disposing the same license twice.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub

        ''' <summary>
        ''' The connection string goes to the base constructor first, then the license is validated.
        ''' LicenseManager.Validate throws LicenseException when no valid license is granted, so
        ''' construction fails and the caller never receives an instance on which the data methods
        ''' could run.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)

            _license = LicenseManager.Validate(GetType(CustomTablesDB), Me)
        End Sub

#Region " Custom Tables "

        ''' <summary>
        ''' Asks the copy procedure to duplicate the table record with the given key and returns the
        ''' key of the new record. CopyCustomRows and CopyCustomCells take the parent keys to copy
        ''' into, so the key returned here is the kind of value they expect as their target table
        ''' key.
        ''' </summary>
        Public Function CopyCustomTables(ByVal IDCustomTables As Integer) As Integer
            ' Each method builds a fresh connection from the inherited mConnection string, and
            ' nothing is shared between calls, so two calls made one after the other do not run
            ' inside one transaction.
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_CopyCustomTables", conn)
            cmd.CommandType = CommandType.StoredProcedure

            ' Int with size 4 matches SQL Server's four-byte int. For fixed-length types SqlClient
            ' ignores the size, so only the NVarChar sizes in this class limit what is sent.
            Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
            IDCustomTablesParam.Value = IDCustomTables
            cmd.Parameters.Add(IDCustomTablesParam)

            Dim New_IDCustomTablesParam As New SqlParameter("@New_IDCustomTables", SqlDbType.Int, 4)
            ' Marked Output so the value the procedure assigns comes back in Value. SqlClient
            ' fills output values only after the command has finished, which is why the value is
            ' read after the helper call and not before.
            New_IDCustomTablesParam.Direction = ParameterDirection.Output
            cmd.Parameters.Add(New_IDCustomTablesParam)

            ' Opened explicitly because a SqlCommand can only execute on an open connection; the
            ' helper receives the command with its connection already open.
            conn.Open()
            ExecuteNonQueryAndClose(cmd)

            ' No error is caught here. Failures to connect, to run the procedure or to
            ' cast the output all reach the caller. A DBNull output makes CType throw
            ' InvalidCastException.
            Return CType(New_IDCustomTablesParam.Value, Integer)

        End Function

        Public Function CountTables(ByVal PortalID As Integer) As Integer
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_CountTables", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            cmd.Parameters.Add(PortalIDParam)

            Dim TheCountParam As New SqlParameter("@TheCount", SqlDbType.Int, 4)
            TheCountParam.Direction = ParameterDirection.Output
            cmd.Parameters.Add(TheCountParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return CType(TheCountParam.Value, Integer)

        End Function

        Public Function GetTableIDByTableRow(ByVal IDCustomTables As Integer) As Integer
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetTableIDByTableRow", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
            IDCustomTablesParam.Value = IDCustomTables
            cmd.Parameters.Add(IDCustomTablesParam)

            Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
            CustomRowsIDParam.Direction = ParameterDirection.Output
            cmd.Parameters.Add(CustomRowsIDParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return CType(CustomRowsIDParam.Value, Integer)

        End Function

        ''' <summary>
        ''' Returns True unless an exception is raised while opening, running or closing. The
        ''' helper's result is not examined, so deleting a key that matches no record still returns
        ''' True. Whether dependent rows and cells go with the table is decided inside the
        ''' procedure, not here.
        ''' </summary>
        Public Function DeleteCustomTables(ByVal IDCustomTables As Integer) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_DeleteCustomTables", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Value = IDCustomTables
                cmd.Parameters.Add(IDCustomTablesParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                ' The same two-way error policy appears in every Catch of this class. With
                ' ThrowErrors True the exception goes to RaiseError with this instance as sender;
                ' otherwise it is published through the Exception Management Application Block and
                ' swallowed. If control comes back here, the method falls through to its failure
                ' value.
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' False reaches the caller on the Publish path, and on the RaiseError path only if
                ' RaiseError returns instead of throwing.
                Results = False
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Saves each element through SaveCustomTables and counts how many come back with a
        ''' positive key. Example: three elements where one insert fails give 2, and the failed
        ''' element keeps key 0. A Nothing array returns -1, which differs from an empty array's 0.
        ''' CustomTables is a reference type (the Is Nothing test requires one), so the new keys
        ''' written by each save land on the objects held in the array.
        ''' </summary>
        Public Function SaveAllCustomTables(ByRef objCustomTables() As CustomTables) As Integer

            If objCustomTables Is Nothing Then
                Return -1
            Else
                Dim TheCustomTables As CustomTables
                Dim Results As Integer = 0
                Try
                    ' An element that is Nothing makes SaveCustomTables return 0, so it is left
                    ' out of the count without stopping the loop.
                    For Each TheCustomTables In objCustomTables
                        If SaveCustomTables(TheCustomTables) > 0 Then Results += 1
                    Next
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                End Try
                Return Results
            End If

        End Function

        ''' <summary>
        ''' Reads one table record into a new CustomTables object, setting each property from the
        ''' column of the same name. It returns Nothing both when the key matches no row and when
        ''' any step fails, so a Nothing result alone does not tell the caller which happened. Only
        ''' the first row the procedure returns is read.
        ''' </summary>
        Public Function GetSingleCustomTablesOBJ(ByVal IDCustomTables As Integer) As CustomTables
            Dim objCustomTables As CustomTables
            Dim sr As SqlDataReader

            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_GetSingleCustomTables", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Value = IDCustomTables
                cmd.Parameters.Add(IDCustomTablesParam)

                conn.Open()
                ' CloseConnection ties the connection to the reader, so closing the reader in
                ' Finally also closes the connection. conn is declared inside the Try and cannot
                ' be reached from Finally, so this is the only way it gets closed here.
                sr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                ' When Read returns False no row matched, and objCustomTables keeps its default
                ' value of Nothing.
                If Not sr Is Nothing AndAlso sr.Read() Then
                    objCustomTables = New CustomTables
                    ' Each conversion expects a non-null column. A DBNull value makes CType throw
                    ' InvalidCastException; the Catch then discards the partly filled object and
                    ' the method returns Nothing. Bit columns arrive as Boolean and convert
                    ' directly.
                    objCustomTables.IDCustomTables = CType(sr.Item("IDCustomTables"), Integer)
                    objCustomTables.CreatedByUsersID = CType(sr.Item("CreatedByUsersID"), Integer)
                    objCustomTables.Title = CType(sr.Item("Title"), String)
                    objCustomTables.xWidth = CType(sr.Item("xWidth"), String)
                    objCustomTables.xHeight = CType(sr.Item("xHeight"), String)
                    objCustomTables.Cellpadding = CType(sr.Item("Cellpadding"), Integer)
                    objCustomTables.Cellspacing = CType(sr.Item("Cellspacing"), Integer)
                    objCustomTables.Border = CType(sr.Item("Border"), Integer)
                    objCustomTables.BorderColor = CType(sr.Item("BorderColor"), String)
                    objCustomTables.BorderlColor = CType(sr.Item("BorderlColor"), String)
                    objCustomTables.BorderdColor = CType(sr.Item("BorderdColor"), String)
                    ' ShowBothBorders is an Int column read as Integer, while UsePicture is a Bit
                    ' read as Boolean. The save path keeps the same split, sending the first as
                    ' Int and the second as a 1 or 0 Bit.
                    objCustomTables.ShowBothBorders = CType(sr.Item("ShowBothBorders"), Integer)
                    objCustomTables.BGColor = CType(sr.Item("BGColor"), String)
                    objCustomTables.UsePicture = CType(sr.Item("UsePicture"), Boolean)
                    objCustomTables.imgTable = CType(sr.Item("imgTable"), String)
                    objCustomTables.tableAlign = CType(sr.Item("tableAlign"), Integer)
                    objCustomTables.tableFloat = CType(sr.Item("tableFloat"), Integer)
                    objCustomTables.tableCSS = CType(sr.Item("tableCSS"), String)
                    objCustomTables.cssAltCell1 = CType(sr.Item("cssAltCell1"), String)
                    objCustomTables.cssAltCell2 = CType(sr.Item("cssAltCell2"), String)
                    objCustomTables.cssHighlight = CType(sr.Item("cssHighlight"), String)
                    objCustomTables.activeHighlight = CType(sr.Item("activeHighlight"), Boolean)
                    objCustomTables.Release = CType(sr.Item("Release"), Integer)
                    objCustomTables.PortalID = CType(sr.Item("PortalID"), Integer)
                    ' LastUpdated is read back from the database. Add and Update stamp it
                    ' themselves and never send the object's value, so setting the property before
                    ' a save has no effect on the stored record.
                    objCustomTables.LastUpdated = CType(sr.Item("LastUpdated"), Date)
                    objCustomTables.AuthorizedRoles = CType(sr.Item("AuthorizedRoles"), String)
                    objCustomTables.iName = CType(sr.Item("iName"), String)
                End If

            Catch ex As Exception
                ' Discards any partly filled object, so a conversion failure midway never hands
                ' back half-populated data.
                objCustomTables = Nothing
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                ' The reader is still Nothing when the failure came before ExecuteReader, for
                ' example from conn.Open, so it is tested before Close.
                If Not sr Is Nothing Then sr.Close()
            End Try

            Return objCustomTables

        End Function

        ''' <summary>
        ''' Runs the same procedure as GetSingleCustomTablesOBJ but returns an untyped DataSet, with
        ''' one DataTable for each result set. On failure it returns a DataSet holding one empty
        ''' table named blank, so a caller that goes straight to Tables(0) finds an empty table
        ''' instead of an index error.
        ''' </summary>
        Public Function GetSingleCustomTablesDS(ByVal IDCustomTables As Integer) As DataSet
            Try
                Dim conn As New SqlConnection(mConnection)
                ' The adapter builds its SelectCommand from the procedure name, so CommandType has
                ' to be set to StoredProcedure; otherwise the name would run as a text batch and
                ' the parameter would not bind to the procedure.
                Dim da As New SqlDataAdapter("lgk_GetSingleCustomTables", conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Value = IDCustomTables
                da.SelectCommand.Parameters.Add(IDCustomTablesParam)

                Dim ds As New DataSet()
                ' Fill opens the connection itself when it finds it closed and closes it again
                ' afterwards, so in the normal path the connection is already closed when the next
                ' line runs.
                da.Fill(ds)

                conn.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim ds As New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Inserts or updates depending on the key already on the object; a key of zero or less
        ''' means the record is not stored yet. Example: an object with key 0 goes to
        ''' AddCustomTables, and if 57 comes back, the object's key becomes 57 and 57 is returned,
        ''' so saving the same object again updates it. An object with key 57 goes to
        ''' UpdateCustomTables and returns 57 only if the update reports True, otherwise 0. A
        ''' Nothing object returns 0 without touching the database.
        ''' </summary>
        Public Function SaveCustomTables(ByRef objCustomTables As CustomTables) As Integer
            Dim CustomTablesID As Integer = 0
            If objCustomTables Is Nothing Then
                Return CustomTablesID
            Else
                Try
                    If objCustomTables.IDCustomTables <= 0 Then
                        CustomTablesID = AddCustomTables(objCustomTables.CreatedByUsersID, _
                                objCustomTables.Title, _
                                objCustomTables.xWidth, _
                                objCustomTables.xHeight, _
                                objCustomTables.Cellpadding, _
                                objCustomTables.Cellspacing, _
                                objCustomTables.Border, _
                                objCustomTables.BorderColor, _
                                objCustomTables.BorderlColor, _
                                objCustomTables.BorderdColor, _
                                objCustomTables.ShowBothBorders, _
                                objCustomTables.BGColor, _
                                objCustomTables.UsePicture, _
                                objCustomTables.imgTable, _
                                objCustomTables.tableAlign, _
                                objCustomTables.tableFloat, _
                                objCustomTables.tableCSS, _
                                objCustomTables.cssAltCell1, _
                                objCustomTables.cssAltCell2, _
                                objCustomTables.cssHighlight, _
                                objCustomTables.activeHighlight, _
                                objCustomTables.Release, _
                                objCustomTables.PortalID, _
                                objCustomTables.AuthorizedRoles, _
                                objCustomTables.iName _
                                )
                        ' Written back even when AddCustomTables failed and returned 0. The object
                        ' is then still marked as unsaved, so a later save attempts the insert
                        ' again.
                        objCustomTables.IDCustomTables = CustomTablesID
                    Else
                        ' Every column is passed, not just changed ones, so the stored record is
                        ' overwritten from the whole object. LastUpdated is not taken from the
                        ' object but stamped inside UpdateCustomTables.
                        Dim results As Boolean = UpdateCustomTables(objCustomTables.IDCustomTables, _
                                objCustomTables.CreatedByUsersID, _
                                objCustomTables.Title, _
                                objCustomTables.xWidth, _
                                objCustomTables.xHeight, _
                                objCustomTables.Cellpadding, _
                                objCustomTables.Cellspacing, _
                                objCustomTables.Border, _
                                objCustomTables.BorderColor, _
                                objCustomTables.BorderlColor, _
                                objCustomTables.BorderdColor, _
                                objCustomTables.ShowBothBorders, _
                                objCustomTables.BGColor, _
                                objCustomTables.UsePicture, _
                                objCustomTables.imgTable, _
                                objCustomTables.tableAlign, _
                                objCustomTables.tableFloat, _
                                objCustomTables.tableCSS, _
                                objCustomTables.cssAltCell1, _
                                objCustomTables.cssAltCell2, _
                                objCustomTables.cssHighlight, _
                                objCustomTables.activeHighlight, _
                                objCustomTables.Release, _
                                objCustomTables.PortalID, _
                                objCustomTables.AuthorizedRoles, _
                                objCustomTables.iName _
                                )
                        If results = True Then
                            CustomTablesID = objCustomTables.IDCustomTables
                        End If
                    End If
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                    ' Resets the result so a failure on either branch returns 0, the value
                    ' SaveAllCustomTables treats as not saved.
                    CustomTablesID = 0
                End Try
                Return CustomTablesID
            End If
        End Function

        ''' <summary>
        ''' Builds the typed list from GetCustomTablesDS, one CustomTables per row of the first
        ''' result table, in the order the procedure returns them. No rows gives Nothing rather than
        ''' an empty array, so callers must test for Nothing before using Length or For Each.
        ''' PortalID defaults to -1 and is passed through unchanged.
        ''' </summary>
        Public Function GetCustomTablesOBJ(Optional ByVal PortalID As Integer = -1) As CustomTables()
            Try
                ' GetCustomTablesDS has no Catch of its own, so its connection and procedure
                ' errors are caught by this method's Catch and turned into a Nothing result.
                Dim ds As DataSet = GetCustomTablesDS(PortalID)

                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    Dim RecCount As Integer = 0
                    Dim row As DataRowView
                    ' Visual Basic array bounds are upper indexes. With dv.Count equal to 3 the
                    ' array is declared (2) and holds slots 0, 1 and 2, which RecCount fills in
                    ' order.
                    Dim TablesArray(dv.Count - 1) As CustomTables
                    For Each row In dv
                        ' The constructor arguments are positional, so their order must match the
                        ' CustomTables constructor exactly. A DBNull in any converted column
                        ' throws InvalidCastException, and the whole call then returns Nothing
                        ' instead of a shorter list.
                        TablesArray(RecCount) = New CustomTables( _
                                CType(row("IDCustomTables"), Integer), _
                                CType(row("CreatedByUsersID"), Integer), _
                                CType(row("Title"), String), _
                                CType(row("xWidth"), String), _
                                CType(row("xHeight"), String), _
                                CType(row("Cellpadding"), Integer), _
                                CType(row("Cellspacing"), Integer), _
                                CType(row("Border"), Integer), _
                                CType(row("BorderColor"), String), _
                                CType(row("BorderlColor"), String), _
                                CType(row("BorderdColor"), String), _
                                CType(row("ShowBothBorders"), Integer), _
                                CType(row("BGColor"), String), _
                                CType(row("UsePicture"), Boolean), _
                                CType(row("imgTable"), String), _
                                CType(row("tableAlign"), Integer), _
                                CType(row("tableFloat"), Integer), _
                                CType(row("tableCSS"), String), _
                                CType(row("cssAltCell1"), String), _
                                CType(row("cssAltCell2"), String), _
                                CType(row("cssHighlight"), String), _
                                CType(row("activeHighlight"), Boolean), _
                                CType(row("Release"), Integer), _
                                CType(row("PortalID"), Integer), _
                                CType(row("LastUpdated"), Date), _
                                CType(row("AuthorizedRoles"), String), _
                                CType(row("iName"), String) _
                                )
                        RecCount += 1
                    Next

                    Return TablesArray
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

        Public Function AddCustomTables(ByVal CreatedByUsersID As Integer, _
                                        ByVal Title As String, _
                                        ByVal xWidth As String, _
                                        ByVal xHeight As String, _
                                        ByVal Cellpadding As Integer, _
                                        ByVal Cellspacing As Integer, _
                                        ByVal Border As Integer, _
                                        ByVal BorderColor As String, _
                                        ByVal BorderlColor As String, _
                                        ByVal BorderdColor As String, _
                                        ByVal ShowBothBorders As Integer, _
                                        ByVal BGColor As String, _
                                        ByVal UsePicture As Boolean, _
                                        ByVal imgTable As String, _
                                        ByVal tableAlign As Integer, _
                                        ByVal tableFloat As Integer, _
                                        ByVal tableCSS As String, _
                                        ByVal cssAltCell1 As String, _
                                        ByVal cssAltCell2 As String, _
                                        ByVal cssHighlight As String, _
                                        ByVal activeHighlight As Boolean, _
                                        ByVal Release As Integer, _
                                        ByVal PortalID As Integer, _
                                        ByVal AuthorizedRoles As String, _
                                        ByVal iName As String _
                                        ) As Integer
            Dim Results As Integer
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_AddCustomTables", conn)
                cmd.CommandType = CommandType.StoredProcedure

                ' Has no Value and is marked Output. It is added first, but binding is by name, so
                ' its position in the collection does not matter.
                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Direction = ParameterDirection.Output
                cmd.Parameters.Add(IDCustomTablesParam)

                Dim CreatedByUsersIDParam As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                CreatedByUsersIDParam.Value = CreatedByUsersID
                cmd.Parameters.Add(CreatedByUsersIDParam)

                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim xWidthParam As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                xWidthParam.Value = xWidth
                cmd.Parameters.Add(xWidthParam)

                Dim xHeightParam As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                xHeightParam.Value = xHeight
                cmd.Parameters.Add(xHeightParam)

                Dim CellpaddingParam As New SqlParameter("@Cellpadding", SqlDbType.Int, 4)
                CellpaddingParam.Value = Cellpadding
                cmd.Parameters.Add(CellpaddingParam)

                Dim CellspacingParam As New SqlParameter("@Cellspacing", SqlDbType.Int, 4)
                CellspacingParam.Value = Cellspacing
                cmd.Parameters.Add(CellspacingParam)

                Dim BorderParam As New SqlParameter("@Border", SqlDbType.Int, 4)
                BorderParam.Value = Border
                cmd.Parameters.Add(BorderParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim BorderlColorParam As New SqlParameter("@BorderlColor", SqlDbType.NVarChar, 6)
                BorderlColorParam.Value = BorderlColor
                cmd.Parameters.Add(BorderlColorParam)

                Dim BorderdColorParam As New SqlParameter("@BorderdColor", SqlDbType.NVarChar, 6)
                BorderdColorParam.Value = BorderdColor
                cmd.Parameters.Add(BorderdColorParam)

                Dim ShowBothBordersParam As New SqlParameter("@ShowBothBorders", SqlDbType.Int, 4)
                ShowBothBordersParam.Value = ShowBothBorders
                cmd.Parameters.Add(ShowBothBordersParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim UsePictureParam As New SqlParameter("@UsePicture", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in Visual Basic, so Abs turns True into 1 and False into 0 for
                ' the Bit parameter. Example: UsePicture True sends 1.
                UsePictureParam.Value = Abs(CInt(UsePicture))
                cmd.Parameters.Add(UsePictureParam)

                Dim imgTableParam As New SqlParameter("@imgTable", SqlDbType.NVarChar, 400)
                imgTableParam.Value = imgTable
                cmd.Parameters.Add(imgTableParam)

                Dim tableAlignParam As New SqlParameter("@tableAlign", SqlDbType.Int, 4)
                tableAlignParam.Value = tableAlign
                cmd.Parameters.Add(tableAlignParam)

                Dim tableFloatParam As New SqlParameter("@tableFloat", SqlDbType.Int, 4)
                tableFloatParam.Value = tableFloat
                cmd.Parameters.Add(tableFloatParam)

                Dim tableCSSParam As New SqlParameter("@tableCSS", SqlDbType.NVarChar, 50)
                tableCSSParam.Value = tableCSS
                cmd.Parameters.Add(tableCSSParam)

                Dim cssAltCell1Param As New SqlParameter("@cssAltCell1", SqlDbType.NVarChar, 50)
                cssAltCell1Param.Value = cssAltCell1
                cmd.Parameters.Add(cssAltCell1Param)

                Dim cssAltCell2Param As New SqlParameter("@cssAltCell2", SqlDbType.NVarChar, 50)
                cssAltCell2Param.Value = cssAltCell2
                cmd.Parameters.Add(cssAltCell2Param)

                Dim cssHighlightParam As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                cssHighlightParam.Value = cssHighlight
                cmd.Parameters.Add(cssHighlightParam)

                Dim activeHighlightParam As New SqlParameter("@activeHighlight", SqlDbType.Bit, 1)
                activeHighlightParam.Value = Abs(CInt(activeHighlight))
                cmd.Parameters.Add(activeHighlightParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Value = Release
                cmd.Parameters.Add(ReleaseParam)

                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                cmd.Parameters.Add(PortalIDParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Today is the current date with the time at midnight, so table records get a
                ' date-only LastUpdated; row and cell saves use Now and keep the time of day.
                LastUpdatedParam.Value = Today
                cmd.Parameters.Add(LastUpdatedParam)

                Dim AuthorizedRolesParam As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 256)
                AuthorizedRolesParam.Value = AuthorizedRoles
                cmd.Parameters.Add(AuthorizedRolesParam)

                Dim inameParam As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                inameParam.Value = iName
                cmd.Parameters.Add(inameParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

                ' Read only after the procedure has run. A DBNull output makes the conversion
                ' throw, and the Catch turns that into a return of 0.
                Results = CType(IDCustomTablesParam.Value, Integer)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' 0 doubles as the failure value. SaveCustomTables writes it back as the key,
                ' which leaves the object marked as unsaved.
                Results = 0
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Overwrites the record identified by IDCustomTables with all the given values and stamps
        ''' LastUpdated with today's date. It returns True whenever the procedure runs without an
        ''' exception; the number of affected records is not checked, so a key that matches nothing
        ''' still returns True. Parameter types and sizes are the same as in AddCustomTables.
        ''' </summary>
        Public Function UpdateCustomTables(ByVal IDCustomTables As Integer, _
                                           ByVal CreatedByUsersID As Integer, _
                                           ByVal Title As String, _
                                           ByVal xWidth As String, _
                                           ByVal xHeight As String, _
                                           ByVal Cellpadding As Integer, _
                                           ByVal Cellspacing As Integer, _
                                           ByVal Border As Integer, _
                                           ByVal BorderColor As String, _
                                           ByVal BorderlColor As String, _
                                           ByVal BorderdColor As String, _
                                           ByVal ShowBothBorders As Integer, _
                                           ByVal BGColor As String, _
                                           ByVal UsePicture As Boolean, _
                                           ByVal imgTable As String, _
                                           ByVal tableAlign As Integer, _
                                           ByVal tableFloat As Integer, _
                                           ByVal tableCSS As String, _
                                           ByVal cssAltCell1 As String, _
                                           ByVal cssAltCell2 As String, _
                                           ByVal cssHighlight As String, _
                                           ByVal activeHighlight As Boolean, _
                                           ByVal Release As Integer, _
                                           ByVal PortalID As Integer, _
                                           ByVal AuthorizedRoles As String, _
                                           ByVal iName As String _
                                           ) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_UpdateCustomTables", conn)
                cmd.CommandType = CommandType.StoredProcedure

                ' Here the key is an input that selects the record, whereas AddCustomTables
                ' declares the same name as Output.
                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Value = IDCustomTables
                cmd.Parameters.Add(IDCustomTablesParam)

                Dim CreatedByUsersIDParam As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                CreatedByUsersIDParam.Value = CreatedByUsersID
                cmd.Parameters.Add(CreatedByUsersIDParam)

                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim xWidthParam As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                xWidthParam.Value = xWidth
                cmd.Parameters.Add(xWidthParam)

                Dim xHeightParam As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                xHeightParam.Value = xHeight
                cmd.Parameters.Add(xHeightParam)

                Dim CellpaddingParam As New SqlParameter("@Cellpadding", SqlDbType.Int, 4)
                CellpaddingParam.Value = Cellpadding
                cmd.Parameters.Add(CellpaddingParam)

                Dim CellspacingParam As New SqlParameter("@Cellspacing", SqlDbType.Int, 4)
                CellspacingParam.Value = Cellspacing
                cmd.Parameters.Add(CellspacingParam)

                Dim BorderParam As New SqlParameter("@Border", SqlDbType.Int, 4)
                BorderParam.Value = Border
                cmd.Parameters.Add(BorderParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim BorderlColorParam As New SqlParameter("@BorderlColor", SqlDbType.NVarChar, 6)
                BorderlColorParam.Value = BorderlColor
                cmd.Parameters.Add(BorderlColorParam)

                Dim BorderdColorParam As New SqlParameter("@BorderdColor", SqlDbType.NVarChar, 6)
                BorderdColorParam.Value = BorderdColor
                cmd.Parameters.Add(BorderdColorParam)

                Dim ShowBothBordersParam As New SqlParameter("@ShowBothBorders", SqlDbType.Int, 4)
                ShowBothBordersParam.Value = ShowBothBorders
                cmd.Parameters.Add(ShowBothBordersParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim UsePictureParam As New SqlParameter("@UsePicture", SqlDbType.Bit, 1)
                ' Same True to 1, False to 0 mapping as in AddCustomTables.
                UsePictureParam.Value = Abs(CInt(UsePicture))
                cmd.Parameters.Add(UsePictureParam)

                Dim imgTableParam As New SqlParameter("@imgTable", SqlDbType.NVarChar, 400)
                imgTableParam.Value = imgTable
                cmd.Parameters.Add(imgTableParam)

                Dim tableAlignParam As New SqlParameter("@tableAlign", SqlDbType.Int, 4)
                tableAlignParam.Value = tableAlign
                cmd.Parameters.Add(tableAlignParam)

                Dim tableFloatParam As New SqlParameter("@tableFloat", SqlDbType.Int, 4)
                tableFloatParam.Value = tableFloat
                cmd.Parameters.Add(tableFloatParam)

                Dim tableCSSParam As New SqlParameter("@tableCSS", SqlDbType.NVarChar, 50)
                tableCSSParam.Value = tableCSS
                cmd.Parameters.Add(tableCSSParam)

                Dim cssAltCell1Param As New SqlParameter("@cssAltCell1", SqlDbType.NVarChar, 50)
                cssAltCell1Param.Value = cssAltCell1
                cmd.Parameters.Add(cssAltCell1Param)

                Dim cssAltCell2Param As New SqlParameter("@cssAltCell2", SqlDbType.NVarChar, 50)
                cssAltCell2Param.Value = cssAltCell2
                cmd.Parameters.Add(cssAltCell2Param)

                Dim cssHighlightParam As New SqlParameter("@cssHighlight", SqlDbType.NVarChar, 50)
                cssHighlightParam.Value = cssHighlight
                cmd.Parameters.Add(cssHighlightParam)

                Dim activeHighlightParam As New SqlParameter("@activeHighlight", SqlDbType.Bit, 1)
                activeHighlightParam.Value = Abs(CInt(activeHighlight))
                cmd.Parameters.Add(activeHighlightParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Value = Release
                cmd.Parameters.Add(ReleaseParam)

                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                cmd.Parameters.Add(PortalIDParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date only, with the time at midnight, as in AddCustomTables.
                LastUpdatedParam.Value = Today
                cmd.Parameters.Add(LastUpdatedParam)

                Dim AuthorizedRolesParam As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 256)
                AuthorizedRolesParam.Value = AuthorizedRoles
                cmd.Parameters.Add(AuthorizedRolesParam)

                Dim inameParam As New SqlParameter("@iName", SqlDbType.NVarChar, 100)
                inameParam.Value = iName
                cmd.Parameters.Add(inameParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = False
            End Try

            Return Results

        End Function

        Public Function FlipCustomTablesRelease(ByVal IDCustomTables As Integer) As Integer
            Dim Results As Integer
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_FlipCustomTablesRelease", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
                IDCustomTablesParam.Value = IDCustomTables
                cmd.Parameters.Add(IDCustomTablesParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Direction = ParameterDirection.Output
                cmd.Parameters.Add(ReleaseParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

                Results = CType(ReleaseParam.Value, Integer)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = 0
            End Try

            Return Results
        End Function

        ''' <summary>
        ''' Returns the table list for one portal as a live SqlDataReader from the base helper
        ''' ExecuteReaderOrClose. This method does not close the connection it opens, so closing the
        ''' reader once it has been read is left to the caller. PortalID defaults to -1.
        ''' </summary>
        Public Function GetCustomTablesSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetCustomTables", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            cmd.Parameters.Add(PortalIDParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

        ''' <summary>
        ''' Returns the same list as GetCustomTablesSR, but buffered into a DataSet, so no
        ''' connection is held once it returns. There is no Catch, so errors propagate;
        ''' GetCustomTablesOBJ calls it inside its own Try.
        ''' </summary>
        Public Function GetCustomTablesDS(Optional ByVal PortalID As Integer = -1) As DataSet
            Dim conn As New SqlConnection(mConnection)
            Dim da As New SqlDataAdapter("lgk_GetCustomTables", conn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            da.SelectCommand.Parameters.Add(PortalIDParam)

            Dim ds As New DataSet()
            da.Fill(ds)

            conn.Close()

            Return ds
        End Function

        ''' <summary>
        ''' Reader form of the single-record lookup, using the same procedure and key as
        ''' GetSingleCustomTablesOBJ and GetSingleCustomTablesDS. The reader is returned open for
        ''' the caller to close.
        ''' </summary>
        Public Function GetSingleCustomTables(ByVal IDCustomTables As Integer) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetSingleCustomTables", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
            IDCustomTablesParam.Value = IDCustomTables
            cmd.Parameters.Add(IDCustomTablesParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

        ''' <summary>
        ''' Fills a DataSet from the complete-table procedure for one table key. ShowAll goes as an
        ''' Int through the same Abs(CInt()) mapping, so the default True sends 1. Each result set
        ''' the procedure returns becomes its own DataTable in order, so callers index Tables by
        ''' position. There is no Catch, so errors reach the caller.
        ''' </summary>
        Public Function GetCompleteTablesDS(ByVal IDCustomTables As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
            Dim conn As New SqlConnection(mConnection)
            Dim da As New SqlDataAdapter("lgk_GetCompleteTables", conn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim IDCustomTablesParam As New SqlParameter("@IDCustomTables", SqlDbType.Int, 4)
            IDCustomTablesParam.Value = IDCustomTables
            da.SelectCommand.Parameters.Add(IDCustomTablesParam)

            Dim ShowAllParam As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            ShowAllParam.Value = Abs(CInt(ShowAll))
            da.SelectCommand.Parameters.Add(ShowAllParam)

            Dim ds As New DataSet
            da.Fill(ds)

            conn.Close()

            Return ds
        End Function

#End Region

#Region " Custom Rows "

        Public Function CopyCustomRows(ByVal IDCustomRows As Integer, ByVal CustomTablesID As Integer) As Integer
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_CopyCustomRows", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
            IDCustomRowsParam.Value = IDCustomRows
            cmd.Parameters.Add(IDCustomRowsParam)

            Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
            CustomTablesIDParam.Value = CustomTablesID
            cmd.Parameters.Add(CustomTablesIDParam)

            Dim New_IDCustomRowsParam As New SqlParameter("@New_IDCustomRows", SqlDbType.Int, 4)
            New_IDCustomRowsParam.Direction = ParameterDirection.Output
            cmd.Parameters.Add(New_IDCustomRowsParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return CType(New_IDCustomRowsParam.Value, Integer)

        End Function

        ''' <summary>
        ''' Sends one row's Sort value. Only this row is touched here: any renumbering of other rows
        ''' is left to the procedure or the caller. There is no Catch, so errors reach the caller.
        ''' </summary>
        Public Sub UpdateRowOrder(ByVal IDCustomRows As Integer, ByVal Sort As Integer)
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_UpdateRowOrder", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
            IDCustomRowsParam.Value = IDCustomRows
            cmd.Parameters.Add(IDCustomRowsParam)

            Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
            ' Sort is sent as given; this method does not check that it is unique within the table
            ' or that it is non-negative.
            SortParam.Value = Sort
            cmd.Parameters.Add(SortParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)
        End Sub

        ''' <summary>
        ''' Same result rule as DeleteCustomTables: True unless an exception occurs, whether or not
        ''' any record matched the key.
        ''' </summary>
        Public Function DeleteCustomRows(ByVal IDCustomRows As Integer) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_DeleteCustomRows", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Value = IDCustomRows
                cmd.Parameters.Add(IDCustomRowsParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = False
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Row counterpart of SaveAllCustomTables: -1 for a Nothing array, otherwise the number of
        ''' rows whose save returned a positive key. Example: rows with keys 0, 12 and 0, where both
        ''' inserts succeed and the update returns True, give 3, and the two new rows now carry
        ''' their assigned keys.
        ''' </summary>
        Public Function SaveAllCustomRows(ByRef objCustomRows() As CustomRows) As Integer

            If objCustomRows Is Nothing Then
                Return -1
            Else
                Dim TheCustomRows As CustomRows
                Dim Results As Integer = 0
                Try
                    For Each TheCustomRows In objCustomRows
                        If SaveCustomRows(TheCustomRows) > 0 Then Results += 1
                    Next
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                End Try
                Return Results
            End If

        End Function

        ''' <summary>
        ''' Reads one row record into a CustomRows object. It returns Nothing if no row matches, if
        ''' any converted column is DBNull, or if any other error occurs. The reader is opened with
        ''' CloseConnection, so the Close in Finally also releases the connection.
        ''' </summary>
        Public Function GetSingleCustomRowsOBJ(ByVal IDCustomRows As Integer) As CustomRows
            Dim objCustomRows As CustomRows
            Dim sr As SqlDataReader

            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_GetSingleCustomRows", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Value = IDCustomRows
                cmd.Parameters.Add(IDCustomRowsParam)

                conn.Open()
                sr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not sr Is Nothing AndAlso sr.Read() Then
                    objCustomRows = New CustomRows
                    objCustomRows.IDCustomRows = CType(sr.Item("IDCustomRows"), Integer)
                    objCustomRows.CustomTablesID = CType(sr.Item("CustomTablesID"), Integer)
                    objCustomRows.Title = CType(sr.Item("Title"), String)
                    objCustomRows.Align = CType(sr.Item("Align"), Integer)
                    objCustomRows.vAlign = CType(sr.Item("vAlign"), Integer)
                    objCustomRows.BGColor = CType(sr.Item("BGColor"), String)
                    objCustomRows.BorderColor = CType(sr.Item("BorderColor"), String)
                    ' rowHighlight is a Bit column read as Boolean; on save it goes back through
                    ' Abs(CInt()) as 1 or 0.
                    objCustomRows.rowHighlight = CType(sr.Item("rowHighlight"), Boolean)
                    objCustomRows.AuthorizedRoles = CType(sr.Item("AuthorizedRoles"), String)
                    objCustomRows.rowCSS = CType(sr.Item("rowCSS"), String)
                    objCustomRows.Sort = CType(sr.Item("Sort"), Integer)
                    objCustomRows.Release = CType(sr.Item("Release"), Integer)
                    objCustomRows.LastUpdated = CType(sr.Item("LastUpdated"), Date)
                End If

            Catch ex As Exception
                objCustomRows = Nothing
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                If Not sr Is Nothing Then sr.Close()
            End Try

            Return objCustomRows

        End Function

        ''' <summary>
        ''' Same failure rule as GetSingleCustomTablesDS: after the error is handled, a DataSet with
        ''' one empty table named blank is returned, so Tables(0) exists on that path.
        ''' </summary>
        Public Function GetSingleCustomRowsDS(ByVal IDCustomRows As Integer) As DataSet
            Try
                Dim conn As New SqlConnection(mConnection)
                Dim da As New SqlDataAdapter("lgk_GetSingleCustomRows", conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Value = IDCustomRows
                da.SelectCommand.Parameters.Add(IDCustomRowsParam)

                Dim ds As New DataSet()
                da.Fill(ds)

                conn.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim ds As New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Same insert-or-update rule as SaveCustomTables, keyed on IDCustomRows. Zero or less
        ''' inserts and writes the new key back; anything higher updates and returns the key only
        ''' when the update reports True. CustomTablesID and Sort are sent on both paths, and
        ''' LastUpdated is stamped with Now inside Add and Update.
        ''' </summary>
        Public Function SaveCustomRows(ByRef objCustomRows As CustomRows) As Integer
            Dim CustomRowsID As Integer = 0
            If objCustomRows Is Nothing Then
                Return CustomRowsID
            Else
                Try
                    If objCustomRows.IDCustomRows <= 0 Then
                        CustomRowsID = AddCustomRows(objCustomRows.CustomTablesID, _
                                objCustomRows.Title, _
                                objCustomRows.Align, _
                                objCustomRows.vAlign, _
                                objCustomRows.BGColor, _
                                objCustomRows.BorderColor, _
                                objCustomRows.rowHighlight, _
                                objCustomRows.AuthorizedRoles, _
                                objCustomRows.rowCSS, _
                                objCustomRows.Sort, _
                                objCustomRows.Release _
                                )
                        ' Same write-back as for tables: after a failed insert the key stays 0, so
                        ' the next save tries the insert again.
                        objCustomRows.IDCustomRows = CustomRowsID
                    Else
                        Dim results As Boolean = UpdateCustomRows(objCustomRows.IDCustomRows, _
                                objCustomRows.CustomTablesID, _
                                objCustomRows.Title, _
                                objCustomRows.Align, _
                                objCustomRows.vAlign, _
                                objCustomRows.BGColor, _
                                objCustomRows.BorderColor, _
                                objCustomRows.rowHighlight, _
                                objCustomRows.AuthorizedRoles, _
                                objCustomRows.rowCSS, _
                                objCustomRows.Sort, _
                                objCustomRows.Release _
                                )
                        If results = True Then
                            CustomRowsID = objCustomRows.IDCustomRows
                        End If
                    End If
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                    CustomRowsID = 0
                End Try
                Return CustomRowsID
            End If
        End Function

        ''' <summary>
        ''' Builds CustomRows objects for one table from GetCustomRowsDS, keeping the procedure's
        ''' order. ShowAll defaults to True and is passed on as 1 or 0. Zero rows returns Nothing,
        ''' and so does any error, including a DBNull in a converted column.
        ''' </summary>
        Public Function GetCustomRowsOBJ(ByVal CustomTablesID As Integer, Optional ByVal ShowAll As Boolean = True) As CustomRows()
            Try
                Dim ds As DataSet = GetCustomRowsDS(CustomTablesID, ShowAll)

                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    Dim RecCount As Integer = 0
                    Dim row As DataRowView
                    ' Sized from the view count; for example, 4 rows declare RowsArray(3), with
                    ' indexes 0 to 3.
                    Dim RowsArray(dv.Count - 1) As CustomRows
                    For Each row In dv
                        ' Thirteen positional arguments that must line up with the CustomRows
                        ' constructor; the compiler only checks their types, so two swapped String
                        ' columns would still compile.
                        RowsArray(RecCount) = New CustomRows( _
                                CType(row("IDCustomRows"), Integer), _
                                CType(row("CustomTablesID"), Integer), _
                                CType(row("Title"), String), _
                                CType(row("Align"), Integer), _
                                CType(row("vAlign"), Integer), _
                                CType(row("BGColor"), String), _
                                CType(row("BorderColor"), String), _
                                CType(row("rowHighlight"), Boolean), _
                                CType(row("AuthorizedRoles"), String), _
                                CType(row("rowCSS"), String), _
                                CType(row("Sort"), Integer), _
                                CType(row("Release"), Integer), _
                                CType(row("LastUpdated"), Date) _
                                )
                        RecCount += 1
                    Next

                    Return RowsArray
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

        Public Function AddCustomRows(ByVal CustomTablesID As Integer, _
                                      ByVal Title As String, _
                                      ByVal Align As Integer, _
                                      ByVal vAlign As Integer, _
                                      ByVal BGColor As String, _
                                      ByVal BorderColor As String, _
                                      ByVal rowHighlight As Boolean, _
                                      ByVal AuthorizedRoles As String, _
                                      ByVal rowCSS As String, _
                                      ByVal Sort As Integer, _
                                      ByVal Release As Integer _
                                      ) As Integer
            Dim Results As Integer
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_AddCustomRows", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Direction = ParameterDirection.Output
                cmd.Parameters.Add(IDCustomRowsParam)

                Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
                CustomTablesIDParam.Value = CustomTablesID
                cmd.Parameters.Add(CustomTablesIDParam)

                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim AlignParam As New SqlParameter("@Align", SqlDbType.Int, 4)
                AlignParam.Value = Align
                cmd.Parameters.Add(AlignParam)

                Dim vAlignParam As New SqlParameter("@vAlign", SqlDbType.Int, 4)
                vAlignParam.Value = vAlign
                cmd.Parameters.Add(vAlignParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim rowHighlightParam As New SqlParameter("@rowHighlight", SqlDbType.Bit, 1)
                ' True becomes 1 and False becomes 0: CInt(True) is -1, and Abs removes the sign.
                rowHighlightParam.Value = Abs(CInt(rowHighlight))
                cmd.Parameters.Add(rowHighlightParam)

                Dim AuthorizedRolesParam As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 256)
                AuthorizedRolesParam.Value = AuthorizedRoles
                cmd.Parameters.Add(AuthorizedRolesParam)

                Dim rowCSSParam As New SqlParameter("@rowCSS", SqlDbType.NVarChar, 50)
                rowCSSParam.Value = rowCSS
                cmd.Parameters.Add(rowCSSParam)

                Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
                SortParam.Value = Sort
                cmd.Parameters.Add(SortParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Value = Release
                cmd.Parameters.Add(ReleaseParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                LastUpdatedParam.Value = Now
                cmd.Parameters.Add(LastUpdatedParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

                ' As in AddCustomTables, a DBNull output throws here and the Catch turns it into
                ' 0.
                Results = CType(IDCustomRowsParam.Value, Integer)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = 0
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Overwrites one row record from all the given values, including its Sort and parent table
        ''' key, and stamps LastUpdated with Now. True means only that no exception occurred; a key
        ''' that matches no record still gives True.
        ''' </summary>
        Public Function UpdateCustomRows(ByVal IDCustomRows As Integer, _
                                         ByVal CustomTablesID As Integer, _
                                         ByVal Title As String, _
                                         ByVal Align As Integer, _
                                         ByVal vAlign As Integer, _
                                         ByVal BGColor As String, _
                                         ByVal BorderColor As String, _
                                         ByVal rowHighlight As Boolean, _
                                         ByVal AuthorizedRoles As String, _
                                         ByVal rowCSS As String, _
                                         ByVal Sort As Integer, _
                                         ByVal Release As Integer _
                                         ) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_UpdateCustomRows", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Value = IDCustomRows
                cmd.Parameters.Add(IDCustomRowsParam)

                Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
                CustomTablesIDParam.Value = CustomTablesID
                cmd.Parameters.Add(CustomTablesIDParam)

                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim AlignParam As New SqlParameter("@Align", SqlDbType.Int, 4)
                AlignParam.Value = Align
                cmd.Parameters.Add(AlignParam)

                Dim vAlignParam As New SqlParameter("@vAlign", SqlDbType.Int, 4)
                vAlignParam.Value = vAlign
                cmd.Parameters.Add(vAlignParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim rowHighlightParam As New SqlParameter("@rowHighlight", SqlDbType.Bit, 1)
                rowHighlightParam.Value = Abs(CInt(rowHighlight))
                cmd.Parameters.Add(rowHighlightParam)

                Dim AuthorizedRolesParam As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 256)
                AuthorizedRolesParam.Value = AuthorizedRoles
                cmd.Parameters.Add(AuthorizedRolesParam)

                Dim rowCSSParam As New SqlParameter("@rowCSS", SqlDbType.NVarChar, 50)
                rowCSSParam.Value = rowCSS
                cmd.Parameters.Add(rowCSSParam)

                Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
                SortParam.Value = Sort
                cmd.Parameters.Add(SortParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Value = Release
                cmd.Parameters.Add(ReleaseParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                LastUpdatedParam.Value = Now
                cmd.Parameters.Add(LastUpdatedParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = False
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Row counterpart of FlipCustomTablesRelease. Only the row key is sent, the procedure
        ''' decides the new Release value and reports it through the output, and a failure returns
        ''' 0.
        ''' </summary>
        Public Function FlipCustomRowsRelease(ByVal IDCustomRows As Integer) As Integer
            Dim Results As Integer
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_FlipCustomRowsRelease", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
                IDCustomRowsParam.Value = IDCustomRows
                cmd.Parameters.Add(IDCustomRowsParam)

                Dim ReleaseParam As New SqlParameter("@Release", SqlDbType.Int, 4)
                ReleaseParam.Direction = ParameterDirection.Output
                cmd.Parameters.Add(ReleaseParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

                Results = CType(ReleaseParam.Value, Integer)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = 0
            End Try

            Return Results
        End Function

        ''' <summary>
        ''' Reader over the rows of one table. ShowAll goes as an Int, 1 for True and 0 for False,
        ''' and defaults to 1. This method does not close the connection it opens, so closing the
        ''' returned reader is left to the caller.
        ''' </summary>
        Public Function GetCustomRowsSR(ByVal CustomTablesID As Integer, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetCustomRows", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
            CustomTablesIDParam.Value = CustomTablesID
            cmd.Parameters.Add(CustomTablesIDParam)

            Dim ShowAllParam As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            ShowAllParam.Value = Abs(CInt(ShowAll))
            cmd.Parameters.Add(ShowAllParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

        ''' <summary>
        ''' Buffered form of GetCustomRowsSR, with the same procedure and parameters. There is no
        ''' Catch, so errors reach the caller; GetCustomRowsOBJ calls it inside its own Try.
        ''' </summary>
        Public Function GetCustomRowsDS(ByVal CustomTablesID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
            Dim conn As New SqlConnection(mConnection)
            Dim da As New SqlDataAdapter("lgk_GetCustomRows", conn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
            CustomTablesIDParam.Value = CustomTablesID
            da.SelectCommand.Parameters.Add(CustomTablesIDParam)

            Dim ShowAllParam As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            ShowAllParam.Value = Abs(CInt(ShowAll))
            da.SelectCommand.Parameters.Add(ShowAllParam)

            Dim ds As New DataSet
            da.Fill(ds)

            conn.Close()

            Return ds
        End Function

        ''' <summary>
        ''' Reader over the single-row procedure also used by GetSingleCustomRowsOBJ and
        ''' GetSingleCustomRowsDS; this method does not close the connection.
        ''' </summary>
        Public Function GetSingleCustomRows(ByVal IDCustomRows As Integer) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetSingleCustomRows", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomRowsParam As New SqlParameter("@IDCustomRows", SqlDbType.Int, 4)
            IDCustomRowsParam.Value = IDCustomRows
            cmd.Parameters.Add(IDCustomRowsParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

#End Region

#Region " Custom Cells "

        Public Function CopyCustomCells(ByVal IDCustomCells As Integer, ByVal CustomRowsID As Integer, ByVal CustomTablesID As Integer) As Integer
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_CopyCustomCells", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
            IDCustomCellsParam.Value = IDCustomCells
            cmd.Parameters.Add(IDCustomCellsParam)

            Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
            CustomRowsIDParam.Value = CustomRowsID
            cmd.Parameters.Add(CustomRowsIDParam)

            Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
            CustomTablesIDParam.Value = CustomTablesID
            cmd.Parameters.Add(CustomTablesIDParam)

            Dim New_IDCustomCellsParam As New SqlParameter("@New_IDCustomCells", SqlDbType.Int, 4)
            New_IDCustomCellsParam.Direction = ParameterDirection.Output
            cmd.Parameters.Add(New_IDCustomCellsParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)

            Return CType(New_IDCustomCellsParam.Value, Integer)

        End Function

        ''' <summary>
        ''' Sends a single cell's new Sort value to the order procedure. No other cell is renumbered
        ''' by this method, and because there is no Catch, any error reaches the caller.
        ''' </summary>
        Public Sub UpdateCellOrder(ByVal IDCustomCells As Integer, ByVal Sort As Integer)
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_UpdateCellOrder", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
            IDCustomCellsParam.Value = IDCustomCells
            cmd.Parameters.Add(IDCustomCellsParam)

            Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
            SortParam.Value = Sort
            cmd.Parameters.Add(SortParam)

            conn.Open()
            ExecuteNonQueryAndClose(cmd)
        End Sub

        ''' <summary>
        ''' True unless an exception occurs; the number of deleted records is not examined.
        ''' </summary>
        Public Function DeleteCustomCells(ByVal IDCustomCells As Integer) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_DeleteCustomCells", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
                IDCustomCellsParam.Value = IDCustomCells
                cmd.Parameters.Add(IDCustomCellsParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = False
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Cell counterpart of SaveAllCustomTables: -1 for Nothing, otherwise the count of cells
        ''' whose save returned a key above 0. An exception escaping a save stops the loop and
        ''' leaves later cells unsaved.
        ''' </summary>
        Public Function SaveAllCustomCells(ByRef objCustomCells() As CustomCells) As Integer

            If objCustomCells Is Nothing Then
                Return -1
            Else
                Dim TheCustomCells As CustomCells
                Dim Results As Integer = 0
                Try
                    For Each TheCustomCells In objCustomCells
                        If SaveCustomCells(TheCustomCells) > 0 Then Results += 1
                    Next
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                End Try
                Return Results
            End If

        End Function

        ''' <summary>
        ''' Loads one cell record, copying each column into the property of the same name, and
        ''' returns Nothing if there is no match or if any step throws. The cell record has the most
        ''' converted columns of the three levels, so it has the most places where a single DBNull
        ''' turns the whole read into Nothing.
        ''' </summary>
        Public Function GetSingleCustomCellsOBJ(ByVal IDCustomCells As Integer) As CustomCells
            Dim objCustomCells As CustomCells
            Dim sr As SqlDataReader

            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_GetSingleCustomCells", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
                IDCustomCellsParam.Value = IDCustomCells
                cmd.Parameters.Add(IDCustomCellsParam)

                conn.Open()
                sr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If Not sr Is Nothing AndAlso sr.Read() Then
                    objCustomCells = New CustomCells
                    objCustomCells.IDCustomCells = CType(sr.Item("IDCustomCells"), Integer)
                    objCustomCells.CustomTablesID = CType(sr.Item("CustomTablesID"), Integer)
                    objCustomCells.CustomRowsID = CType(sr.Item("CustomRowsID"), Integer)
                    objCustomCells.Title = CType(sr.Item("Title"), String)
                    objCustomCells.Tooltip = CType(sr.Item("Tooltip"), String)
                    objCustomCells.Align = CType(sr.Item("Align"), Integer)
                    objCustomCells.vAlign = CType(sr.Item("vAlign"), Integer)
                    objCustomCells.rowSpan = CType(sr.Item("rowSpan"), Integer)
                    objCustomCells.cellSpan = CType(sr.Item("cellSpan"), Integer)
                    objCustomCells.xWidth = CType(sr.Item("xWidth"), String)
                    objCustomCells.xHeight = CType(sr.Item("xHeight"), String)
                    objCustomCells.NoWrap = CType(sr.Item("NoWrap"), Boolean)
                    objCustomCells.BorderColor = CType(sr.Item("BorderColor"), String)
                    objCustomCells.BorderlColor = CType(sr.Item("BorderlColor"), String)
                    objCustomCells.BorderdColor = CType(sr.Item("BorderdColor"), String)
                    objCustomCells.BGColor = CType(sr.Item("BGColor"), String)
                    objCustomCells.UsePicture = CType(sr.Item("UsePicture"), Boolean)
                    objCustomCells.bgImage = CType(sr.Item("bgImage"), String)
                    objCustomCells.cellImage = CType(sr.Item("cellImage"), String)
                    objCustomCells.cellHeader = CType(sr.Item("cellHeader"), Boolean)
                    objCustomCells.cellType = CType(sr.Item("cellType"), Integer)
                    objCustomCells.cellItemID = CType(sr.Item("cellItemID"), Integer)
                    objCustomCells.cellCSS = CType(sr.Item("cellCSS"), String)
                    objCustomCells.cellHighlight = CType(sr.Item("cellHighlight"), Boolean)
                    objCustomCells.Sort = CType(sr.Item("Sort"), Integer)
                    ' LastUpdated comes from the database; the save calls never send the object's
                    ' value.
                    objCustomCells.LastUpdated = CType(sr.Item("LastUpdated"), Date)
                    objCustomCells.Internal = CType(sr.Item("Internal"), Boolean)
                    objCustomCells.TabID = CType(sr.Item("TabID"), Integer)
                    objCustomCells.ElementsID = CType(sr.Item("ElementsID"), Integer)
                    objCustomCells.PortalID = CType(sr.Item("PortalID"), Integer)
                    objCustomCells.AppendVars = CType(sr.Item("AppendVars"), String)
                    objCustomCells.cURL = CType(sr.Item("cURL"), String)
                    objCustomCells.AutoActivate = CType(sr.Item("AutoActivate"), Boolean)
                End If

            Catch ex As Exception
                objCustomCells = Nothing
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            Finally
                If Not sr Is Nothing Then sr.Close()
            End Try

            Return objCustomCells

        End Function

        ''' <summary>
        ''' DataSet version of the single-cell read. After an error has been handled, it returns a
        ''' DataSet with one empty table named blank.
        ''' </summary>
        Public Function GetSingleCustomCellsDS(ByVal IDCustomCells As Integer) As DataSet
            Try
                Dim conn As New SqlConnection(mConnection)
                Dim da As New SqlDataAdapter("lgk_GetSingleCustomCells", conn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
                IDCustomCellsParam.Value = IDCustomCells
                da.SelectCommand.Parameters.Add(IDCustomCellsParam)

                Dim ds As New DataSet()
                da.Fill(ds)

                conn.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim ds As New DataSet()
                ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Chooses insert or update by IDCustomCells, as the table and row saves do. Example: a new
        ''' cell with key -1 is inserted; if AddCustomCells returns 305, the object's key becomes
        ''' 305, and a second save then runs UpdateCustomCells and returns 305 if that reports True.
        ''' A failure on either path returns 0.
        ''' </summary>
        Public Function SaveCustomCells(ByRef objCustomCells As CustomCells) As Integer
            Dim CustomCellsID As Integer = 0
            If objCustomCells Is Nothing Then
                Return CustomCellsID
            Else
                Try
                    If objCustomCells.IDCustomCells <= 0 Then
                        CustomCellsID = AddCustomCells(objCustomCells.CustomTablesID, _
                                objCustomCells.CustomRowsID, _
                                objCustomCells.Title, _
                                objCustomCells.Tooltip, _
                                objCustomCells.Align, _
                                objCustomCells.vAlign, _
                                objCustomCells.rowSpan, _
                                objCustomCells.cellSpan, _
                                objCustomCells.xWidth, _
                                objCustomCells.xHeight, _
                                objCustomCells.NoWrap, _
                                objCustomCells.BorderColor, _
                                objCustomCells.BorderlColor, _
                                objCustomCells.BorderdColor, _
                                objCustomCells.BGColor, _
                                objCustomCells.UsePicture, _
                                objCustomCells.bgImage, _
                                objCustomCells.cellImage, _
                                objCustomCells.cellHeader, _
                                objCustomCells.cellType, _
                                objCustomCells.cellItemID, _
                                objCustomCells.cellCSS, _
                                objCustomCells.cellHighlight, _
                                objCustomCells.Sort, _
                                objCustomCells.Internal, _
                                objCustomCells.TabID, _
                                objCustomCells.ElementsID, _
                                objCustomCells.PortalID, _
                                objCustomCells.AppendVars, _
                                objCustomCells.cURL, _
                                objCustomCells.AutoActivate _
                                )
                        objCustomCells.IDCustomCells = CustomCellsID
                    Else
                        Dim results As Boolean = UpdateCustomCells(objCustomCells.IDCustomCells, _
                                objCustomCells.CustomTablesID, _
                                objCustomCells.CustomRowsID, _
                                objCustomCells.Title, _
                                objCustomCells.Tooltip, _
                                objCustomCells.Align, _
                                objCustomCells.vAlign, _
                                objCustomCells.rowSpan, _
                                objCustomCells.cellSpan, _
                                objCustomCells.xWidth, _
                                objCustomCells.xHeight, _
                                objCustomCells.NoWrap, _
                                objCustomCells.BorderColor, _
                                objCustomCells.BorderlColor, _
                                objCustomCells.BorderdColor, _
                                objCustomCells.BGColor, _
                                objCustomCells.UsePicture, _
                                objCustomCells.bgImage, _
                                objCustomCells.cellImage, _
                                objCustomCells.cellHeader, _
                                objCustomCells.cellType, _
                                objCustomCells.cellItemID, _
                                objCustomCells.cellCSS, _
                                objCustomCells.cellHighlight, _
                                objCustomCells.Sort, _
                                objCustomCells.Internal, _
                                objCustomCells.TabID, _
                                objCustomCells.ElementsID, _
                                objCustomCells.PortalID, _
                                objCustomCells.AppendVars, _
                                objCustomCells.cURL, _
                                objCustomCells.AutoActivate _
                                )
                        If results = True Then
                            CustomCellsID = objCustomCells.IDCustomCells
                        End If
                    End If
                Catch ex As Exception
                    If ThrowErrors = True Then
                        RaiseError(Me, ex)
                    Else
                        ExceptionManager.Publish(ex)
                    End If
                    CustomCellsID = 0
                End Try
                Return CustomCellsID
            End If
        End Function

        ''' <summary>
        ''' Builds CustomCells objects for one row from GetCustomCellsDS, in the order the procedure
        ''' returns them. Unlike the row list, there is no ShowAll switch. Zero rows or any failure
        ''' returns Nothing.
        ''' </summary>
        Public Function GetCustomCellsOBJ(ByVal CustomRowsID As Integer) As CustomCells()
            Try
                Dim ds As DataSet = GetCustomCellsDS(CustomRowsID)

                Dim dv As New DataView(ds.Tables(0))
                If dv.Count > 0 Then
                    Dim RecCount As Integer = 0
                    Dim row As DataRowView
                    ' Upper bound dv.Count - 1: with 5 cells the array runs from 0 to 4.
                    Dim CellsArray(dv.Count - 1) As CustomCells
                    For Each row In dv
                        ' Thirty-three positional arguments must line up with the CustomCells
                        ' constructor. The compiler only checks their types, so two swapped String
                        ' or Integer columns would still compile and land in the wrong properties.
                        CellsArray(RecCount) = New CustomCells( _
                                CType(row("IDCustomCells"), Integer), _
                                CType(row("CustomTablesID"), Integer), _
                                CType(row("CustomRowsID"), Integer), _
                                CType(row("Title"), String), _
                                CType(row("Tooltip"), String), _
                                CType(row("Align"), Integer), _
                                CType(row("vAlign"), Integer), _
                                CType(row("rowSpan"), Integer), _
                                CType(row("cellSpan"), Integer), _
                                CType(row("xWidth"), String), _
                                CType(row("xHeight"), String), _
                                CType(row("NoWrap"), Boolean), _
                                CType(row("BorderColor"), String), _
                                CType(row("BorderlColor"), String), _
                                CType(row("BorderdColor"), String), _
                                CType(row("BGColor"), String), _
                                CType(row("UsePicture"), Boolean), _
                                CType(row("bgImage"), String), _
                                CType(row("cellImage"), String), _
                                CType(row("cellHeader"), Boolean), _
                                CType(row("cellType"), Integer), _
                                CType(row("cellItemID"), Integer), _
                                CType(row("cellCSS"), String), _
                                CType(row("cellHighlight"), Boolean), _
                                CType(row("Sort"), Integer), _
                                CType(row("LastUpdated"), Date), _
                                CType(row("Internal"), Boolean), _
                                CType(row("TabID"), Integer), _
                                CType(row("ElementsID"), Integer), _
                                CType(row("PortalID"), Integer), _
                                CType(row("AppendVars"), String), _
                                CType(row("cURL"), String), _
                                CType(row("AutoActivate"), Boolean) _
                                )
                        RecCount += 1
                    Next

                    Return CellsArray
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

        Public Function AddCustomCells(ByVal CustomTablesID As Integer, _
                                       ByVal CustomRowsID As Integer, _
                                       ByVal Title As String, _
                                       ByVal Tooltip As String, _
                                       ByVal Align As Integer, _
                                       ByVal vAlign As Integer, _
                                       ByVal rowSpan As Integer, _
                                       ByVal cellSpan As Integer, _
                                       ByVal xWidth As String, _
                                       ByVal xHeight As String, _
                                       ByVal NoWrap As Boolean, _
                                       ByVal BorderColor As String, _
                                       ByVal BorderlColor As String, _
                                       ByVal BorderdColor As String, _
                                       ByVal BGColor As String, _
                                       ByVal UsePicture As Boolean, _
                                       ByVal bgImage As String, _
                                       ByVal cellImage As String, _
                                       ByVal cellHeader As Boolean, _
                                       ByVal cellType As Integer, _
                                       ByVal cellItemID As Integer, _
                                       ByVal cellCSS As String, _
                                       ByVal cellHighlight As Boolean, _
                                       ByVal Sort As Integer, _
                                       ByVal Internal As Boolean, _
                                       ByVal TabID As Integer, _
                                       ByVal ElementsID As Integer, _
                                       ByVal PortalID As Integer, _
                                       ByVal AppendVars As String, _
                                       ByVal cURL As String, _
                                       ByVal AutoActivate As Boolean _
                                       ) As Integer
            Dim Results As Integer
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_AddCustomCells", conn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
                IDCustomCellsParam.Direction = ParameterDirection.Output
                cmd.Parameters.Add(IDCustomCellsParam)

                Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
                CustomTablesIDParam.Value = CustomTablesID
                cmd.Parameters.Add(CustomTablesIDParam)

                Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
                CustomRowsIDParam.Value = CustomRowsID
                cmd.Parameters.Add(CustomRowsIDParam)

                ' 2000 is the longest text size in this class; the save path sends whatever Title
                ' the object holds, up to that length.
                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 2000)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim TooltipParam As New SqlParameter("@Tooltip", SqlDbType.NVarChar, 150)
                TooltipParam.Value = Tooltip
                cmd.Parameters.Add(TooltipParam)

                Dim AlignParam As New SqlParameter("@Align", SqlDbType.Int, 4)
                AlignParam.Value = Align
                cmd.Parameters.Add(AlignParam)

                Dim vAlignParam As New SqlParameter("@vAlign", SqlDbType.Int, 4)
                vAlignParam.Value = vAlign
                cmd.Parameters.Add(vAlignParam)

                Dim rowSpanParam As New SqlParameter("@rowSpan", SqlDbType.Int, 4)
                rowSpanParam.Value = rowSpan
                cmd.Parameters.Add(rowSpanParam)

                Dim cellSpanParam As New SqlParameter("@cellSpan", SqlDbType.Int, 4)
                cellSpanParam.Value = cellSpan
                cmd.Parameters.Add(cellSpanParam)

                Dim xWidthParam As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                xWidthParam.Value = xWidth
                cmd.Parameters.Add(xWidthParam)

                Dim xHeightParam As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                xHeightParam.Value = xHeight
                cmd.Parameters.Add(xHeightParam)

                Dim NoWrapParam As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
                NoWrapParam.Value = Abs(CInt(NoWrap))
                cmd.Parameters.Add(NoWrapParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim BorderlColorParam As New SqlParameter("@BorderlColor", SqlDbType.NVarChar, 6)
                BorderlColorParam.Value = BorderlColor
                cmd.Parameters.Add(BorderlColorParam)

                Dim BorderdColorParam As New SqlParameter("@BorderdColor", SqlDbType.NVarChar, 6)
                BorderdColorParam.Value = BorderdColor
                cmd.Parameters.Add(BorderdColorParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim UsePictureParam As New SqlParameter("@UsePicture", SqlDbType.Bit, 1)
                UsePictureParam.Value = Abs(CInt(UsePicture))
                cmd.Parameters.Add(UsePictureParam)

                Dim bgImageParam As New SqlParameter("@bgImage", SqlDbType.NVarChar, 400)
                bgImageParam.Value = bgImage
                cmd.Parameters.Add(bgImageParam)

                Dim cellImageParam As New SqlParameter("@cellImage", SqlDbType.NVarChar, 400)
                cellImageParam.Value = cellImage
                cmd.Parameters.Add(cellImageParam)

                Dim cellHeaderParam As New SqlParameter("@cellHeader", SqlDbType.Bit, 1)
                cellHeaderParam.Value = Abs(CInt(cellHeader))
                cmd.Parameters.Add(cellHeaderParam)

                Dim cellTypeParam As New SqlParameter("@cellType", SqlDbType.Int, 4)
                cellTypeParam.Value = cellType
                cmd.Parameters.Add(cellTypeParam)

                Dim cellItemIDParam As New SqlParameter("@cellItemID", SqlDbType.Int, 4)
                cellItemIDParam.Value = cellItemID
                cmd.Parameters.Add(cellItemIDParam)

                Dim cellCSSParam As New SqlParameter("@cellCSS", SqlDbType.NVarChar, 50)
                cellCSSParam.Value = cellCSS
                cmd.Parameters.Add(cellCSSParam)

                Dim cellHighlightParam As New SqlParameter("@cellHighlight", SqlDbType.Bit, 1)
                cellHighlightParam.Value = Abs(CInt(cellHighlight))
                cmd.Parameters.Add(cellHighlightParam)

                Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
                SortParam.Value = Sort
                cmd.Parameters.Add(SortParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                LastUpdatedParam.Value = Now
                cmd.Parameters.Add(LastUpdatedParam)

                Dim InternalParam As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                InternalParam.Value = Abs(CInt(Internal))
                cmd.Parameters.Add(InternalParam)

                Dim TabIDParam As New SqlParameter("@TabID", SqlDbType.Int, 4)
                TabIDParam.Value = TabID
                cmd.Parameters.Add(TabIDParam)

                Dim ElementsIDParam As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                ElementsIDParam.Value = ElementsID
                cmd.Parameters.Add(ElementsIDParam)

                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                cmd.Parameters.Add(PortalIDParam)

                Dim AppendVarsParam As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                AppendVarsParam.Value = AppendVars
                cmd.Parameters.Add(AppendVarsParam)

                Dim cURLParam As New SqlParameter("@cURL", SqlDbType.NVarChar, 400)
                cURLParam.Value = cURL
                cmd.Parameters.Add(cURLParam)

                Dim AutoActivateParam As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                AutoActivateParam.Value = Abs(CInt(AutoActivate))
                cmd.Parameters.Add(AutoActivateParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

                ' 0 on a DBNull output or any failure, and SaveCustomCells writes that 0 back as
                ' the cell's key.
                Results = CType(IDCustomCellsParam.Value, Integer)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = 0
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Overwrites one cell record from every given value and stamps LastUpdated with Now. It
        ''' returns True whenever no exception occurs, without checking that a record matched. Types
        ''' and sizes are the same as in AddCustomCells, including the 2000-character Title.
        ''' </summary>
        Public Function UpdateCustomCells(ByVal IDCustomCells As Integer, _
                                          ByVal CustomTablesID As Integer, _
                                          ByVal CustomRowsID As Integer, _
                                          ByVal Title As String, _
                                          ByVal Tooltip As String, _
                                          ByVal Align As Integer, _
                                          ByVal vAlign As Integer, _
                                          ByVal rowSpan As Integer, _
                                          ByVal cellSpan As Integer, _
                                          ByVal xWidth As String, _
                                          ByVal xHeight As String, _
                                          ByVal NoWrap As Boolean, _
                                          ByVal BorderColor As String, _
                                          ByVal BorderlColor As String, _
                                          ByVal BorderdColor As String, _
                                          ByVal BGColor As String, _
                                          ByVal UsePicture As Boolean, _
                                          ByVal bgImage As String, _
                                          ByVal cellImage As String, _
                                          ByVal cellHeader As Boolean, _
                                          ByVal cellType As Integer, _
                                          ByVal cellItemID As Integer, _
                                          ByVal cellCSS As String, _
                                          ByVal cellHighlight As Boolean, _
                                          ByVal Sort As Integer, _
                                          ByVal Internal As Boolean, _
                                          ByVal TabID As Integer, _
                                          ByVal ElementsID As Integer, _
                                          ByVal PortalID As Integer, _
                                          ByVal AppendVars As String, _
                                          ByVal cURL As String, _
                                          ByVal AutoActivate As Boolean _
                                          ) As Boolean
            Dim Results As Boolean = True
            Try
                Dim conn As New SqlConnection(mConnection)

                Dim cmd As New SqlCommand("lgk_UpdateCustomCells", conn)
                cmd.CommandType = CommandType.StoredProcedure

                ' Input here, identifying the cell to overwrite; AddCustomCells declares the same
                ' name as Output.
                Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
                IDCustomCellsParam.Value = IDCustomCells
                cmd.Parameters.Add(IDCustomCellsParam)

                Dim CustomTablesIDParam As New SqlParameter("@CustomTablesID", SqlDbType.Int, 4)
                CustomTablesIDParam.Value = CustomTablesID
                cmd.Parameters.Add(CustomTablesIDParam)

                Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
                CustomRowsIDParam.Value = CustomRowsID
                cmd.Parameters.Add(CustomRowsIDParam)

                Dim TitleParam As New SqlParameter("@Title", SqlDbType.NVarChar, 2000)
                TitleParam.Value = Title
                cmd.Parameters.Add(TitleParam)

                Dim TooltipParam As New SqlParameter("@Tooltip", SqlDbType.NVarChar, 150)
                TooltipParam.Value = Tooltip
                cmd.Parameters.Add(TooltipParam)

                Dim AlignParam As New SqlParameter("@Align", SqlDbType.Int, 4)
                AlignParam.Value = Align
                cmd.Parameters.Add(AlignParam)

                Dim vAlignParam As New SqlParameter("@vAlign", SqlDbType.Int, 4)
                vAlignParam.Value = vAlign
                cmd.Parameters.Add(vAlignParam)

                Dim rowSpanParam As New SqlParameter("@rowSpan", SqlDbType.Int, 4)
                rowSpanParam.Value = rowSpan
                cmd.Parameters.Add(rowSpanParam)

                Dim cellSpanParam As New SqlParameter("@cellSpan", SqlDbType.Int, 4)
                cellSpanParam.Value = cellSpan
                cmd.Parameters.Add(cellSpanParam)

                Dim xWidthParam As New SqlParameter("@xWidth", SqlDbType.NVarChar, 4)
                xWidthParam.Value = xWidth
                cmd.Parameters.Add(xWidthParam)

                Dim xHeightParam As New SqlParameter("@xHeight", SqlDbType.NVarChar, 4)
                xHeightParam.Value = xHeight
                cmd.Parameters.Add(xHeightParam)

                Dim NoWrapParam As New SqlParameter("@NoWrap", SqlDbType.Bit, 1)
                NoWrapParam.Value = Abs(CInt(NoWrap))
                cmd.Parameters.Add(NoWrapParam)

                Dim BorderColorParam As New SqlParameter("@BorderColor", SqlDbType.NVarChar, 6)
                BorderColorParam.Value = BorderColor
                cmd.Parameters.Add(BorderColorParam)

                Dim BorderlColorParam As New SqlParameter("@BorderlColor", SqlDbType.NVarChar, 6)
                BorderlColorParam.Value = BorderlColor
                cmd.Parameters.Add(BorderlColorParam)

                Dim BorderdColorParam As New SqlParameter("@BorderdColor", SqlDbType.NVarChar, 6)
                BorderdColorParam.Value = BorderdColor
                cmd.Parameters.Add(BorderdColorParam)

                Dim BGColorParam As New SqlParameter("@BGColor", SqlDbType.NVarChar, 6)
                BGColorParam.Value = BGColor
                cmd.Parameters.Add(BGColorParam)

                Dim UsePictureParam As New SqlParameter("@UsePicture", SqlDbType.Bit, 1)
                UsePictureParam.Value = Abs(CInt(UsePicture))
                cmd.Parameters.Add(UsePictureParam)

                Dim bgImageParam As New SqlParameter("@bgImage", SqlDbType.NVarChar, 400)
                bgImageParam.Value = bgImage
                cmd.Parameters.Add(bgImageParam)

                Dim cellImageParam As New SqlParameter("@cellImage", SqlDbType.NVarChar, 400)
                cellImageParam.Value = cellImage
                cmd.Parameters.Add(cellImageParam)

                Dim cellHeaderParam As New SqlParameter("@cellHeader", SqlDbType.Bit, 1)
                cellHeaderParam.Value = Abs(CInt(cellHeader))
                cmd.Parameters.Add(cellHeaderParam)

                Dim cellTypeParam As New SqlParameter("@cellType", SqlDbType.Int, 4)
                cellTypeParam.Value = cellType
                cmd.Parameters.Add(cellTypeParam)

                Dim cellItemIDParam As New SqlParameter("@cellItemID", SqlDbType.Int, 4)
                cellItemIDParam.Value = cellItemID
                cmd.Parameters.Add(cellItemIDParam)

                Dim cellCSSParam As New SqlParameter("@cellCSS", SqlDbType.NVarChar, 50)
                cellCSSParam.Value = cellCSS
                cmd.Parameters.Add(cellCSSParam)

                Dim cellHighlightParam As New SqlParameter("@cellHighlight", SqlDbType.Bit, 1)
                cellHighlightParam.Value = Abs(CInt(cellHighlight))
                cmd.Parameters.Add(cellHighlightParam)

                Dim SortParam As New SqlParameter("@Sort", SqlDbType.Int, 4)
                SortParam.Value = Sort
                cmd.Parameters.Add(SortParam)

                Dim LastUpdatedParam As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                LastUpdatedParam.Value = Now
                cmd.Parameters.Add(LastUpdatedParam)

                Dim InternalParam As New SqlParameter("@Internal", SqlDbType.Bit, 1)
                InternalParam.Value = Abs(CInt(Internal))
                cmd.Parameters.Add(InternalParam)

                Dim TabIDParam As New SqlParameter("@TabID", SqlDbType.Int, 4)
                TabIDParam.Value = TabID
                cmd.Parameters.Add(TabIDParam)

                Dim ElementsIDParam As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                ElementsIDParam.Value = ElementsID
                cmd.Parameters.Add(ElementsIDParam)

                Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                PortalIDParam.Value = PortalID
                cmd.Parameters.Add(PortalIDParam)

                Dim AppendVarsParam As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                AppendVarsParam.Value = AppendVars
                cmd.Parameters.Add(AppendVarsParam)

                Dim cURLParam As New SqlParameter("@cURL", SqlDbType.NVarChar, 400)
                cURLParam.Value = cURL
                cmd.Parameters.Add(cURLParam)

                Dim AutoActivateParam As New SqlParameter("@AutoActivate", SqlDbType.Bit, 1)
                AutoActivateParam.Value = Abs(CInt(AutoActivate))
                cmd.Parameters.Add(AutoActivateParam)

                conn.Open()
                ExecuteNonQueryAndClose(cmd)

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Results = False
            End Try

            Return Results

        End Function

        ''' <summary>
        ''' Reader over the cells of one row; this method does not close the connection it opens.
        ''' </summary>
        Public Function GetCustomCellsSR(ByVal CustomRowsID As Integer) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetCustomCells", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
            CustomRowsIDParam.Value = CustomRowsID
            cmd.Parameters.Add(CustomRowsIDParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

        ''' <summary>
        ''' Buffered cell list for one row, with errors left to the caller; GetCustomCellsOBJ calls
        ''' it inside its Try.
        ''' </summary>
        Public Function GetCustomCellsDS(ByVal CustomRowsID As Integer) As DataSet
            Dim conn As New SqlConnection(mConnection)
            Dim da As New SqlDataAdapter("lgk_GetCustomCells", conn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim CustomRowsIDParam As New SqlParameter("@CustomRowsID", SqlDbType.Int, 4)
            CustomRowsIDParam.Value = CustomRowsID
            da.SelectCommand.Parameters.Add(CustomRowsIDParam)

            Dim ds As New DataSet()
            da.Fill(ds)

            conn.Close()

            Return ds

        End Function

        ''' <summary>
        ''' Reader over the single-cell procedure; this method does not close the connection it
        ''' opens.
        ''' </summary>
        Public Function GetSingleCustomCells(ByVal IDCustomCells As Integer) As SqlDataReader
            Dim conn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetSingleCustomCells", conn)
            cmd.CommandType = CommandType.StoredProcedure

            Dim IDCustomCellsParam As New SqlParameter("@IDCustomCells", SqlDbType.Int, 4)
            IDCustomCellsParam.Value = IDCustomCells
            cmd.Parameters.Add(IDCustomCellsParam)

            conn.Open()
            Return ExecuteReaderOrClose(cmd)
        End Function

#End Region

#Region " Misc Functions "

        ''' <summary>
        ''' Lists the table records of one portal using SQL text built here rather than a stored
        ''' procedure, ordered by Title. NumberofRecs picks the shape: 0 returns every column of
        ''' every match, and any other value returns at most that many rows with only two columns,
        ''' iName as DbComboText and IDCustomTables as DbComboValue. ShowAll False, the default,
        ''' keeps only records whose Release is not 0. A non-empty Partial further keeps only titles
        ''' that start with it.
        ''' </summary>
        Public Function GetAllTables(Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As DataSet
            Dim SQL As String = ""

            Dim conn As New SqlConnection(mConnection)
            Dim cmd As New SqlCommand
            cmd.Connection = conn
            ' Text because the statement is assembled below instead of naming a procedure.
            cmd.CommandType = CommandType.Text

            If NumberofRecs = 0 Then
                SQL = "SELECT CustomTables.* "
            Else
                ' The count is turned into text and placed directly in the statement. Example:
                ' NumberofRecs 10 gives SELECT TOP 10 CustomTables.iName AS DbComboText,
                ' CustomTables.IDCustomTables AS DbComboValue, followed by the FROM clause.
                SQL = "SELECT TOP " & CType(NumberofRecs, String) & " CustomTables.iName AS DbComboText, CustomTables.IDCustomTables AS DbComboValue "
            End If
            SQL = SQL & "FROM CustomTables "
            If ShowAll = True Then
                ' Each fragment ends with a space so the next one can be appended directly;
                ' dropping a trailing space would join two keywords.
                SQL = SQL & "WHERE (CustomTables.PortalID  = @PortalID) "
            Else
                SQL = SQL & "WHERE (CustomTables.Release <> 0) AND (CustomTables.PortalID  = @PortalID) "
            End If

            ' Added on both branches because both WHERE forms reference @PortalID; the default of
            ' -1 is sent as it is.
            Dim PortalIDParam As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            PortalIDParam.Value = PortalID
            cmd.Parameters.Add(PortalIDParam)

            ' Partial must not be Nothing, because Length is read from it; the empty default skips
            ' the filter. The AND clause can follow either WHERE form because each one ends in a
            ' complete condition.
            If [Partial].Length <> 0 Then
                ' Prefix match: with Partial set to Ab, a title such as Abc matches and Cab does
                ' not. The characters % and _ inside Partial keep their LIKE meaning, because the
                ' value is not escaped.
                SQL = SQL & "AND (CustomTables.Title LIKE @Partial + N'%') "

                ' The size is the exact length of Partial, so the whole value is sent; for
                ' example, Ab gives an NVarChar of size 2.
                Dim PartialParam As New SqlParameter("@Partial", SqlDbType.NVarChar, [Partial].Length)
                PartialParam.Value = [Partial]
                cmd.Parameters.Add(PartialParam)
            End If

            ' ORDER BY is appended last so it comes after any optional AND clause.
            SQL = SQL & "ORDER BY CustomTables.Title"
            cmd.CommandText = SQL

            ' The adapter uses cmd as its SelectCommand with the parameters already attached, and
            ' Fill opens and closes the connection around the query.
            Dim da As New SqlDataAdapter(cmd)

            Dim ds As New DataSet()
            da.Fill(ds)

            conn.Close()

            Return ds
        End Function

#End Region

    End Class

End Namespace
