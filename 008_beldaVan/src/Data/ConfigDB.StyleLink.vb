' Data-access methods for style-link and style-attribute rows, each running one named stored
' procedure through SqlClient with typed parameters. The Save methods choose the path from the
' object's id: zero or negative goes to Add, which reads the new key from an output parameter and
' writes it back into the object; a positive id goes to Update. Every method catches its
' exceptions and hands them to RaiseError when ThrowErrors is set, or publishes them through
' ExceptionManager. When control comes back, the method returns a fallback value: a DataSet with
' one empty table, 0, False, Nothing, or a partial count. Methods that return a SqlDataReader
' leave the connection open, tied to the reader, so the caller must close the reader. Add and
' Update stamp @LastUpdated with the application's local clock.
Imports System.Data.SqlClient
Imports beldaVan.Transport
Imports PriteLix.SupportModule
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data
Partial Public Class ConfigDB
    Inherits Base

#Region " ConfigStyleLink Methods "

    ''' <summary>
    ''' Fills a DataSet from lgk_GetSingleConfigStyleLink for one id. No explicit Open is needed
    ''' because Fill opens the closed connection and closes it again when it finishes, so the
    ''' connection is already closed when Close runs.
    ''' </summary>
    Public Function GetSingleConfigStyleLinkDS(ByVal IDConfigStyleLink As Integer) As DataSet
        Try

            Dim DS As DataSet
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSingleConfigStyleLink", cn)
            Dim sParam As SqlParameter
            With da
                .SelectCommand.CommandType = CommandType.StoredProcedure

                'Add Parameters to SPROC
                sParam = New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
                With sParam
                    .Value = IDConfigStyleLink
                    da.SelectCommand.Parameters.Add(sParam)
                End With

                DS = New DataSet()
                .Fill(DS)
                cn.Close()
            End With
            Return DS
        Catch ex As Exception
            ' With ThrowErrors off, the exception is only published and execution continues to the
            ' fallback DataSet below.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            'Return blank ds
            Dim blankDS As New DataSet
            ' The fallback always has one table named "blank" with no columns or rows, so a caller
            ' that reads Tables(0) gets an empty table instead of an index error.
            blankDS.Tables.Add(New DataTable("blank"))
            Return blankDS
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates one link and returns its id, or 0. For example, an object with id 0 goes
    ''' to AddConfigStyleLink; if that returns 57, the object's id becomes 57 and 57 is returned. An
    ''' object with id 12 returns 12 if the update completes, or 0 if it fails with ThrowErrors off.
    ''' Passing Nothing returns 0 without touching the database.
    ''' </summary>
    Public Function SaveConfigStyleLink(ByRef objConfigStyleLink As ConfigStyleLink) As Integer
        Dim result As Integer = 0
        If objConfigStyleLink Is Nothing Then Return result
        Try
            ' An id of zero or less marks an object that has not been stored yet.
            If objConfigStyleLink.IDConfigStyleLink <= 0 Then
                result = AddConfigStyleLink(objConfigStyleLink.ConfigStylesID, objConfigStyleLink.ModuleDefID, objConfigStyleLink.Release)
                ' If Add fails it returns 0, so the object keeps an id of 0 and the next Save
                ' tries an insert again.
                objConfigStyleLink.IDConfigStyleLink = result
            Else
                ' A False result from Update leaves result at 0, so callers see the same value for
                ' a failed update as for a failed insert.
                If UpdateConfigStyleLink(objConfigStyleLink.IDConfigStyleLink, objConfigStyleLink.ConfigStylesID, objConfigStyleLink.ModuleDefID, objConfigStyleLink.Release) Then
                    result = objConfigStyleLink.IDConfigStyleLink
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
        Return result
    End Function

    Public Function AddConfigStyleLink(ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_AddConfigStyleLink", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            Dim prmIDConfigStyleLink As New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            ' Output direction lets the procedure send back the new key. The value is only
            ' populated after the command has run.
            prmIDConfigStyleLink.Direction = ParameterDirection.Output
            cm.Parameters.Add(prmIDConfigStyleLink)

            sParam = New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
            With sParam
                .Value = ConfigStylesID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
            With sParam
                .Value = ModuleDefID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@Release", SqlDbType.Int, 4)
            With sParam
                .Value = Release
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            With sParam
                ' Now() is the local time of the machine running this code, not the database
                ' server's clock.
                .Value = Now()
                cm.Parameters.Add(sParam)
            End With

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()
            ' The output value is an Object and is converted implicitly to the Integer return
            ' type.
            Return prmIDConfigStyleLink.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every column of one link and returns True whenever ExecuteNonQuery completes
    ''' without an exception. The rows-affected count is not checked, so an id that matches no row
    ''' still returns True.
    ''' </summary>
    Public Function UpdateConfigStyleLink(ByVal IDConfigStyleLink As Integer, ByVal ConfigStylesID As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer) As Boolean
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_UpdateConfigStyleLink", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleLink
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
            With sParam
                .Value = ConfigStylesID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
            With sParam
                .Value = ModuleDefID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@Release", SqlDbType.Int, 4)
            With sParam
                .Value = Release
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            With sParam
                .Value = Now()
                cm.Parameters.Add(sParam)
            End With

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()
            Return True
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    Public Function FlipConfigStyleLinkRelease(ByVal IDConfigStyleLink As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_FlipConfigStyleLinkRelease", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleLink
                cm.Parameters.Add(sParam)
            End With
            Dim prmRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            ' @Release is output only; no value is sent in, so the new value comes entirely from
            ' the procedure.
            prmRelease.Direction = ParameterDirection.Output
            cm.Parameters.Add(prmRelease)

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()

            Return prmRelease.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    Public Function CopyConfigStyleLink(ByVal IDConfigStyleLink As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_CopyConfigStyleLink", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleLink
                cm.Parameters.Add(sParam)
            End With
            Dim prmNew_IDConfigStyleLink As New SqlParameter("@New_IDConfigStyleLink", SqlDbType.Int, 4)
            prmNew_IDConfigStyleLink.Direction = ParameterDirection.Output
            cm.Parameters.Add(prmNew_IDConfigStyleLink)

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()

            ' Read after ExecuteNonQuery, because output parameters are filled only when the
            ' command completes.
            Return prmNew_IDConfigStyleLink.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over every row from lgk_GetConfigStyleLink, or Nothing on a handled
    ''' error. The connection stays open until the caller closes the reader.
    ''' </summary>
    Public Function GetConfigStyleLinkSR() As SqlDataReader
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_GetConfigStyleLink", cn)
            cm.CommandType = CommandType.StoredProcedure
            cn.Open()
            ' CloseConnection ties the connection to the reader, so closing the reader releases
            ' the connection. A reader that is never closed keeps the connection open.
            Return cm.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds an array of ConfigStyleLink objects from GetConfigStyleLinkDS, one per row. Zero rows
    ''' return Nothing, not an empty array. A failed query yields the empty "blank" table, which
    ''' gives zero rows and therefore also returns Nothing.
    ''' </summary>
    Public Function GetConfigStyleLinkOBJ() As ConfigStyleLink()
        Try
            Dim ds As DataSet = GetConfigStyleLinkDS()
            Dim dv As New DataView(ds.Tables(0))
            If dv.Count > 0 Then
                ' VB array bounds are upper indexes. For example, 3 rows give arr(2), which has
                ' three slots, indexes 0 to 2.
                Dim arr(dv.Count - 1) As ConfigStyleLink
                Dim i As Integer = 0
                For Each drv As DataRowView In dv
                    ' Each row's columns are passed positionally to the constructor by name. A
                    ' column missing from the result throws, and the Catch then returns Nothing
                    ' instead of a partial array.
                    arr(i) = New ConfigStyleLink(drv("IDConfigStyleLink"), drv("ConfigStylesID"), drv("ModuleDefID"), drv("Release"), drv("LastUpdated"))
                    i += 1
                Next
                Return arr
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet with all rows from lgk_GetConfigStyleLink. On a handled error it returns a
    ''' DataSet with one empty "blank" table. GetConfigStyleLinkOBJ relies on this so that it always
    ''' has a Tables(0) to read.
    ''' </summary>
    Public Function GetConfigStyleLinkDS() As DataSet
        Try

            Dim DS As DataSet
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetConfigStyleLink", cn)
            With da
                .SelectCommand.CommandType = CommandType.StoredProcedure

                DS = New DataSet()
                .Fill(DS)
                cn.Close()
            End With
            Return DS
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            'Return blank ds
            Dim blankDS As New DataSet
            blankDS.Tables.Add(New DataTable("blank"))
            Return blankDS
        End Try
    End Function

    ''' <summary>
    ''' Reader form of the single-link lookup. It yields the same row as GetSingleConfigStyleLinkDS
    ''' but leaves the connection open until the caller closes the returned reader.
    ''' </summary>
    Public Function GetSingleConfigStyleLink(ByVal IDConfigStyleLink As Integer) As SqlClient.SqlDataReader
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_GetSingleConfigStyleLink", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleLink", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleLink
                cm.Parameters.Add(sParam)
            End With

            cn.Open()
            Return cm.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function

#End Region

#Region " ConfigStyleAttr Methods "

    ''' <summary>
    ''' Runs lgk_DeleteConfigStyleAttr for one id and returns True when no exception occurs. An id
    ''' that matches no row still returns True.
    ''' </summary>
    Public Function DeleteConfigStyleAttr(ByVal IDConfigStyleAttr As Integer) As Boolean
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_DeleteConfigStyleAttr", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleAttr
                cm.Parameters.Add(sParam)
            End With

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()

            Return True
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves each attribute in the array and returns how many saves produced a positive id. A
    ''' Nothing array returns -1, and an empty array returns 0. For example, 3 items where the
    ''' second update fails returns 2. A Nothing element makes SaveConfigStyleAttr return 0, so it
    ''' is skipped in the count.
    ''' </summary>
    Public Function SaveAllConfigStyleAttr(ByRef objConfigStyleAttr() As ConfigStyleAttr) As Integer
        If objConfigStyleAttr Is Nothing Then Return -1
        Dim ir As Integer = 0
        Try
            For Each itm As ConfigStyleAttr In objConfigStyleAttr
                ' Each element goes through SaveConfigStyleAttr, so new elements get their
                ' generated id written into the element object.
                If SaveConfigStyleAttr(itm) > 0 Then
                    ir += 1
                End If
            Next
        Catch ex As Exception
            ' If an exception escapes the loop, saving stops there and ir keeps the count reached
            ' so far.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return ir
    End Function

    ''' <summary>
    ''' Loads one attribute into a new ConfigStyleAttr by reading the first row returned by
    ''' lgk_GetSingleConfigStyleAttr.
    ''' </summary>
    Public Function GetSingleConfigStyleAttrOBJ(ByVal IDConfigStyleAttr As Integer) As ConfigStyleAttr
        Dim obj As ConfigStyleAttr
        ' dr is declared before the Try so the Catch can close a reader that was opened before the
        ' failure.
        Dim dr As SqlDataReader
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_GetSingleConfigStyleAttr", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleAttr
                cm.Parameters.Add(sParam)
            End With

            'Execute the Command
            cn.Open()
            ' Because of CloseConnection, the dr.Close calls below also close the connection.
            dr = cm.ExecuteReader(CommandBehavior.CloseConnection)

            If Not dr Is Nothing Then
                ' If no row matches, obj stays Nothing and Nothing is returned. With ThrowErrors
                ' off, errors also return Nothing.
                If dr.Read Then
                    obj = New ConfigStyleAttr
                    ' Each dr.Item value is an Object and is converted implicitly to the
                    ' property's type.
                    obj.IDConfigStyleAttr = dr.Item("IDConfigStyleAttr")
                    obj.ConfigStylesID = dr.Item("ConfigStylesID")
                    obj.StyleType = dr.Item("StyleType")
                    obj.StyleName = dr.Item("StyleName")
                    obj.StyleAdjust = dr.Item("StyleAdjust")
                    obj.StyleColor = dr.Item("StyleColor")
                    obj.StyleFile = dr.Item("StyleFile")
                    obj.StyleValue = dr.Item("StyleValue")
                    obj.StyleDefinition = dr.Item("StyleDefinition")
                    obj.Release = dr.Item("Release")
                    obj.LastUpdated = dr.Item("LastUpdated")
                End If
            End If

            'close the datareader
            If Not dr Is Nothing Then dr.Close()

        Catch ex As Exception
            If Not dr Is Nothing Then dr.Close()
            ' Reset so that a partly filled object is never returned after a failure while mapping
            ' columns.
            obj = Nothing
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return obj
    End Function

    ''' <summary>
    ''' DataSet form of the single-attribute lookup. On a handled error it returns a DataSet with
    ''' one empty "blank" table.
    ''' </summary>
    Public Function GetSingleConfigStyleAttrDS(ByVal IDConfigStyleAttr As Integer) As DataSet
        Try

            Dim DS As DataSet
            Dim cn As New SqlConnection(ConnectionString)
            Dim da As New SqlDataAdapter("lgk_GetSingleConfigStyleAttr", cn)
            Dim sParam As SqlParameter
            With da
                .SelectCommand.CommandType = CommandType.StoredProcedure

                'Add Parameters to SPROC
                sParam = New SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
                With sParam
                    .Value = IDConfigStyleAttr
                    da.SelectCommand.Parameters.Add(sParam)
                End With

                DS = New DataSet()
                .Fill(DS)
                cn.Close()
            End With
            Return DS
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)

            'Return blank ds
            Dim blankDS As New DataSet
            blankDS.Tables.Add(New DataTable("blank"))
            Return blankDS
        End Try
    End Function

    ''' <summary>
    ''' Insert-or-update for one attribute, following the same rules as SaveConfigStyleLink. Zero or
    ''' negative ids are added and receive the new key; positive ids are updated. Nothing or any
    ''' handled failure returns 0.
    ''' </summary>
    Public Function SaveConfigStyleAttr(ByRef objConfigStyleAttr As ConfigStyleAttr) As Integer
        Dim result As Integer = 0
        If objConfigStyleAttr Is Nothing Then Return result
        Try
            If objConfigStyleAttr.IDConfigStyleAttr <= 0 Then
                result = AddConfigStyleAttr(objConfigStyleAttr.ConfigStylesID, objConfigStyleAttr.StyleType, objConfigStyleAttr.StyleName, objConfigStyleAttr.StyleAdjust, objConfigStyleAttr.StyleColor, objConfigStyleAttr.StyleFile, objConfigStyleAttr.StyleValue, objConfigStyleAttr.StyleDefinition, objConfigStyleAttr.Release)
                ' A failed Add writes 0 back into the object, so a later Save tries the insert
                ' again.
                objConfigStyleAttr.IDConfigStyleAttr = result
            Else
                If UpdateConfigStyleAttr(objConfigStyleAttr.IDConfigStyleAttr, objConfigStyleAttr.ConfigStylesID, objConfigStyleAttr.StyleType, objConfigStyleAttr.StyleName, objConfigStyleAttr.StyleAdjust, objConfigStyleAttr.StyleColor, objConfigStyleAttr.StyleFile, objConfigStyleAttr.StyleValue, objConfigStyleAttr.StyleDefinition, objConfigStyleAttr.Release) Then
                    result = objConfigStyleAttr.IDConfigStyleAttr
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
        Return result
    End Function

    Public Function AddConfigStyleAttr(ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Integer
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_AddConfigStyleAttr", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            Dim prmIDConfigStyleAttr As New SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
            prmIDConfigStyleAttr.Direction = ParameterDirection.Output
            cm.Parameters.Add(prmIDConfigStyleAttr)

            sParam = New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
            With sParam
                .Value = ConfigStylesID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleType", SqlDbType.Int, 4)
            With sParam
                .Value = StyleType
                cm.Parameters.Add(sParam)
            End With

            ' The sizes used here are StyleName 100, StyleColor 6, StyleFile 400, StyleValue 100
            ' and StyleDefinition 40. Update declares the same sizes, so both paths shorten values
            ' the same way.
            sParam = New SqlParameter("@StyleName", SqlDbType.NVarChar, 100)
            With sParam
                .Value = StyleName
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleAdjust", SqlDbType.Int, 4)
            With sParam
                .Value = StyleAdjust
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleColor", SqlDbType.NVarChar, 6)
            With sParam
                .Value = StyleColor
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleFile", SqlDbType.NVarChar, 400)
            With sParam
                .Value = StyleFile
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleValue", SqlDbType.NVarChar, 100)
            With sParam
                .Value = StyleValue
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleDefinition", SqlDbType.NVarChar, 40)
            With sParam
                ' A Nothing string sets Value to Nothing, not DBNull, and SqlClient treats such a
                ' parameter as not supplied.
                .Value = StyleDefinition
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@Release", SqlDbType.Int, 4)
            With sParam
                .Value = Release
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            With sParam
                .Value = Now()
                cm.Parameters.Add(sParam)
            End With

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()
            ' The implicit conversion of the output Object to Integer happens here, after the
            ' command has completed.
            Return prmIDConfigStyleAttr.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every column of one attribute and returns True whenever ExecuteNonQuery completes
    ''' without an exception. It uses the same string sizes as AddConfigStyleAttr and does not check
    ''' how many rows were affected.
    ''' </summary>
    Public Function UpdateConfigStyleAttr(ByVal IDConfigStyleAttr As Integer, ByVal ConfigStylesID As Integer, ByVal StyleType As Integer, ByVal StyleName As String, ByVal StyleAdjust As Integer, ByVal StyleColor As String, ByVal StyleFile As String, ByVal StyleValue As String, ByVal StyleDefinition As String, ByVal Release As Integer) As Boolean
        Try
            Dim cn As New SqlConnection(ConnectionString)
            Dim cm As New SqlCommand("lgk_UpdateConfigStyleAttr", cn)
            cm.CommandType = CommandType.StoredProcedure
            Dim sParam As SqlParameter

            'Add Parameters to SPROC
            sParam = New SqlParameter("@IDConfigStyleAttr", SqlDbType.Int, 4)
            With sParam
                .Value = IDConfigStyleAttr
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@ConfigStylesID", SqlDbType.Int, 4)
            With sParam
                .Value = ConfigStylesID
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleType", SqlDbType.Int, 4)
            With sParam
                .Value = StyleType
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleName", SqlDbType.NVarChar, 100)
            With sParam
                .Value = StyleName
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleAdjust", SqlDbType.Int, 4)
            With sParam
                .Value = StyleAdjust
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleColor", SqlDbType.NVarChar, 6)
            With sParam
                .Value = StyleColor
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleFile", SqlDbType.NVarChar, 400)
            With sParam
                .Value = StyleFile
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleValue", SqlDbType.NVarChar, 100)
            With sParam
                .Value = StyleValue
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@StyleDefinition", SqlDbType.NVarChar, 40)
            With sParam
                .Value = StyleDefinition
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@Release", SqlDbType.Int, 4)
            With sParam
                .Value = Release
                cm.Parameters.Add(sParam)
            End With

            sParam = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            With sParam
                ' LastUpdated is always replaced with the local time of this call, so any value
                ' held on the object is ignored.
                .Value = Now()
                cm.Parameters.Add(sParam)
            End With

            'Execute the command
            cn.Open()
            cm.ExecuteNonQuery()
            cn.Close()
            Return True
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
