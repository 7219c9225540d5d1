Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel
Imports System.Security.Permissions
Imports Xheo.Licensing
Namespace Data
''' <summary>
''' Stored-procedure data access for module definitions, placed modules, module links and module
''' lists, built on the connection string, error flag and execute helpers inherited from Base. The
''' constructor validates a license before any call can run, and Dispose releases it. Save methods
''' call Add when the key is zero or negative and Update otherwise; SaveAll methods count successful
''' saves; OBJ methods map DataSet or reader rows onto Transport objects. Caught failures go to
''' RaiseError when ThrowErrors is set, otherwise to the exception publisher, and the method then
''' returns a sentinel such as 0, False, Nothing or a blank DataSet.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class ModulesDB
    Inherits Base
    ''' <summary>
    ''' Holds the license returned by LicenseManager.Validate in the constructor. Dispose releases
    ''' it and then clears the field, so a second Dispose call finds Nothing and does nothing.
    ''' </summary>
    Dim _license As License = Nothing
    ''' <summary>
    ''' Releases the license only on the explicit dispose path, when disposing is True. On the
    ''' finalizer path, when it is False, the field is left alone, as the standard dispose pattern
    ''' requires, because other managed objects may already have been finalized.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not _license Is Nothing Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' The connection string goes to Base first, so ConnectionString is set before validation.
    ''' LicenseManager.Validate throws a LicenseException when the ExtendedLicenseProvider grants no
    ''' license. Construction then fails and no instance reaches the caller, so every method below
    ''' can assume a validated license.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        'The following checks the license on the component
        _license = LicenseManager.Validate(GetType(ModulesDB), Me)
    End Sub
    ''' <summary>
    ''' Deletes every module definition listed for ConfigID, with one DeleteModuleDef call per row.
    ''' The return value reflects only the reading of the list. Each DeleteModuleDef reports its own
    ''' failures through the shared error handling, and its Boolean result is not collected here.
    ''' </summary>
    Public Function DeleteAllModuleDefsByConfig(ByVal ConfigID As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            ' ShowAll is left at its default of True, which the reader method sends to the
            ' procedure as 1.
            Dim theReader As SqlDataReader = GetModuleDefByConfigSR(ConfigID)
            If theReader IsNot Nothing Then
                If theReader.HasRows Then
                    ' Each DeleteModuleDef opens its own connection, so deletes run while this
                    ' reader still holds its connection open.
                    Do While theReader.Read
                        ' IDModuleDef must convert with CInt. A DBNull in that column throws, ends
                        ' the loop and leaves the rows after it undeleted.
                        DeleteModuleDef(CInt(theReader("IDModuleDef")))
                    Loop
                End If
            End If
            theReader.Close()
        Catch ex As Exception
            ' Error convention shared by the methods here. When the ThrowErrors flag from Base is
            ' set, the exception goes to RaiseError(Me, ex). Otherwise ExceptionManager.Publish
            ' hands it to the Exception Management Application Block. Execution reaches the
            ' failure value below only if RaiseError returns.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' Marks the whole cascade as failed. Rows deleted before the error stay deleted,
            ' because nothing here wraps the deletes in a transaction.
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Deletes a definition together with every definition whose master is ModuleDefID. The
    ''' children are deleted first, read through GetModuleDefByMasterSR, and then the master itself.
    ''' Children are deleted by their own keys, so each child runs through the same single-row
    ''' delete as the master.
    ''' </summary>
    Public Function DeleteAllModuleDefinitions(ByVal ModuleDefID As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim theReader As SqlDataReader = GetModuleDefByMasterSR(ModuleDefID)
            If theReader IsNot Nothing Then
                If theReader.HasRows Then
                    Do While theReader.Read
                        ' Child delete results are not collected. A failed child delete leaves
                        ' that row in place while the loop moves on to the next child.
                        DeleteModuleDef(CInt(theReader("IDModuleDef")))
                    Loop
                End If
            End If
            theReader.Close()
            ' Only this final delete decides the return value. True means the master row's delete
            ' raised no error, whatever happened to the children.
            blnReturnVal = DeleteModuleDef(ModuleDefID)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Deletes one definition row by key. Returns True unless opening the connection or running the
    ''' command raises. A key that matches no row still returns True, because no affected-row count
    ''' is read.
    ''' </summary>
    Public Function DeleteModuleDef(ByVal IDModuleDef As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            ' SqlClient binds stored-procedure parameters by name, so this name must match the
            ' procedure's declaration exactly. Size 4 is the byte width of SQL int.
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            ' The connection is opened here and not closed in this method. ExecuteNonQueryAndClose
            ' receives the command together with its open connection.
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Saves each element through SaveModuleDef and returns how many of those saves reported a key
    ''' above zero. A Nothing array returns -1, so callers can tell it apart from 0, which means no
    ''' element saved. For example, three items where the second insert fails return 2.
    ''' </summary>
    Public Function SaveAllModuleDef(ByRef objModuleDef() As Transport.ModuleDef) As Integer
        ' An absent array is handled differently from an empty one. Nothing returns -1, while an
        ' empty array skips the loop and returns 0.
        If objModuleDef Is Nothing Then
            Return -1
        End If
        Dim objModuleDefItem As Transport.ModuleDef
        Dim rtn As Integer = 0
        Try
            ' A Nothing element reaches SaveModuleDef, which returns 0 for it, so it is skipped
            ' without being counted. Elements after a failed one are still attempted, because
            ' SaveModuleDef catches its own errors.
            For Each objModuleDefItem In objModuleDef
                If SaveModuleDef(objModuleDefItem) > 0 Then
                    rtn += 1
                End If
            Next
        Catch ex As Exception
            ' The count reached so far is kept and returned. This handler only sees exceptions
            ' that escape SaveModuleDef, and such an exception ends the loop at that element.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Reads one definition by key into a new Transport.ModuleDef by copying each column of the
    ''' first row. Returns Nothing when the key matches no row or when no reader was obtained. Every
    ''' column is cast with CType, so a DBNull value raises InvalidCastException. Fields set before
    ''' that column keep their values, and the partly filled object is still returned.
    ''' </summary>
    Public Function GetSingleModuleDefOBJ(ByVal IDModuleDef As Integer) As Transport.ModuleDef
        Dim objModuleDef As Transport.ModuleDef = Nothing
        ' Declared outside the Try so the Finally block can close the reader on every path the
        ' method takes.
        Dim GetSingleModuleDefReader As SqlDataReader = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            ' ExecuteReaderOrClose may return Nothing, and the check below treats that the same as
            ' an empty result.
            GetSingleModuleDefReader = ExecuteReaderOrClose(myCommand)
            If GetSingleModuleDefReader IsNot Nothing Then
                ' Only the first row is read, and any further rows from the procedure are ignored.
                ' When there is no first row, the object is never created.
                If GetSingleModuleDefReader.Read Then
                    objModuleDef = New Transport.ModuleDef
                    objModuleDef.IDModuleDef = CType(GetSingleModuleDefReader("IDModuleDef"), Integer)
                    objModuleDef.PortalID = CType(GetSingleModuleDefReader("PortalID"), Integer)
                    objModuleDef.FriendlyName = CType(GetSingleModuleDefReader("FriendlyName"), String)
                    objModuleDef.DesktopSrc = CType(GetSingleModuleDefReader("DesktopSrc"), String)
                    objModuleDef.EditSrc = CType(GetSingleModuleDefReader("EditSrc"), String)
                    objModuleDef.MobileSrc = CType(GetSingleModuleDefReader("MobileSrc"), String)
                    objModuleDef.Release = CType(GetSingleModuleDefReader("Release"), Integer)
                    objModuleDef.CreatedDate = CType(GetSingleModuleDefReader("CreatedDate"), Date)
                    objModuleDef.OrderBy = CType(GetSingleModuleDefReader("OrderBy"), String)
                    objModuleDef.TitleField = CType(GetSingleModuleDefReader("TitleField"), String)
                    objModuleDef.PortalField = CType(GetSingleModuleDefReader("PortalField"), String)
                    objModuleDef.IDField = CType(GetSingleModuleDefReader("IDField"), String)
                    objModuleDef.ConfigID = CType(GetSingleModuleDefReader("ConfigID"), Integer)
                    objModuleDef.Description = CType(GetSingleModuleDefReader("Description"), String)
                    objModuleDef.MasterDefID = CType(GetSingleModuleDefReader("MasterDefID"), Integer)
                    objModuleDef.WhereField = CType(GetSingleModuleDefReader("WhereField"), String)
                    objModuleDef.FromField = CType(GetSingleModuleDefReader("FromField"), String)
                    objModuleDef.defInternal = CType(GetSingleModuleDefReader("defInternal"), Boolean)
                    objModuleDef.defTabID = CType(GetSingleModuleDefReader("defTabID"), Integer)
                    objModuleDef.defElementsID = CType(GetSingleModuleDefReader("defElementsID"), Integer)
                    objModuleDef.defPortalID = CType(GetSingleModuleDefReader("defPortalID"), Integer)
                    objModuleDef.mdGUID = CType(GetSingleModuleDefReader("mdGUID"), String)
                    objModuleDef.RequirePack = CType(GetSingleModuleDefReader("RequirePack"), Integer)
                    objModuleDef.ConfigTablesID = CType(GetSingleModuleDefReader("ConfigTablesID"), Integer)
                    objModuleDef.defType = CType(GetSingleModuleDefReader("defType"), Integer)
                    objModuleDef.ReleaseVal = CType(GetSingleModuleDefReader("ReleaseVal"), Integer)
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        Finally
            ' Closing the reader in Finally releases it on both the success path and the error
            ' path. The command's connection is not closed directly anywhere in this method.
            If GetSingleModuleDefReader IsNot Nothing Then GetSingleModuleDefReader.Close()
        End Try
        ' Nothing here means either that no row matched or that an error occurred before the
        ' object was created.
        Return objModuleDef
    End Function
    ''' <summary>
    ''' Returns the same single-definition result as a DataSet. SqlDataAdapter.Fill opens a closed
    ''' connection itself and closes it again when done, so no Open call is needed. On failure a new
    ''' DataSet with one empty table named "blank" is returned, so callers can index Tables(0)
    ''' without checking for Nothing.
    ''' </summary>
    Public Function GetSingleModuleDefDS(ByVal IDModuleDef As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleModuleDef", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            ' Fill leaves a connection that it opened itself in the closed state, so this call
            ' finds the connection already closed.
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' Fallback holding a single empty table. Tables(0).Rows.Count is then 0 instead of
            ' causing an index error in callers.
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Inserts or updates depending on the key. An IDModuleDef of zero or less goes to
    ''' AddModuleDef, and a positive key goes to UpdateModuleDef. Returns the row key on success, 0
    ''' on failure, and 0 without touching the database for Nothing. Example: a new object with key
    ''' 0 whose insert yields 57 gets IDModuleDef = 57 and the method returns 57. An update of key
    ''' 12 returns 12 when the update reports success.
    ''' </summary>
    Public Function SaveModuleDef(ByRef objModuleDef As Transport.ModuleDef) As Integer
        Dim rtn As Integer = 0
        ' Checked before the Try, so a Nothing object never reaches the property reads below.
        If objModuleDef Is Nothing Then
            Return rtn
        End If
        Try
            ' A key of 0 or any negative value counts as new. A positive key that no longer exists
            ' in the table still goes down the update path.
            If objModuleDef.IDModuleDef <= 0 Then
                ' Arguments are passed by position, in the same order as AddModuleDef's parameter
                ' list. A field added to the transport type must be added at the same position in
                ' this call, in the update call and in both signatures.
                rtn = AddModuleDef( _
                    objModuleDef.PortalID, _
                    objModuleDef.FriendlyName, _
                    objModuleDef.DesktopSrc, _
                    objModuleDef.EditSrc, _
                    objModuleDef.MobileSrc, _
                    objModuleDef.Release, _
                    objModuleDef.CreatedDate, _
                    objModuleDef.OrderBy, _
                    objModuleDef.TitleField, _
                    objModuleDef.PortalField, _
                    objModuleDef.IDField, _
                    objModuleDef.ConfigID, _
                    objModuleDef.Description, _
                    objModuleDef.MasterDefID, _
                    objModuleDef.WhereField, _
                    objModuleDef.FromField, _
                    objModuleDef.defInternal, _
                    objModuleDef.defTabID, _
                    objModuleDef.defElementsID, _
                    objModuleDef.defPortalID, _
                    objModuleDef.mdGUID, _
                    objModuleDef.RequirePack, _
                    objModuleDef.ConfigTablesID, _
                    objModuleDef.defType, _
                    objModuleDef.ReleaseVal)
                ' The key is written back even when AddModuleDef failed and returned 0. A failed
                ' insert therefore leaves the object marked as new, and a later save will try to
                ' insert it again.
                objModuleDef.IDModuleDef = rtn
            Else
                ' UpdateModuleDef reports failure as False, and in that case rtn stays 0.
                If UpdateModuleDef( _
                    objModuleDef.IDModuleDef, _
                    objModuleDef.PortalID, _
                    objModuleDef.FriendlyName, _
                    objModuleDef.DesktopSrc, _
                    objModuleDef.EditSrc, _
                    objModuleDef.MobileSrc, _
                    objModuleDef.Release, _
                    objModuleDef.CreatedDate, _
                    objModuleDef.OrderBy, _
                    objModuleDef.TitleField, _
                    objModuleDef.PortalField, _
                    objModuleDef.IDField, _
                    objModuleDef.ConfigID, _
                    objModuleDef.Description, _
                    objModuleDef.MasterDefID, _
                    objModuleDef.WhereField, _
                    objModuleDef.FromField, _
                    objModuleDef.defInternal, _
                    objModuleDef.defTabID, _
                    objModuleDef.defElementsID, _
                    objModuleDef.defPortalID, _
                    objModuleDef.mdGUID, _
                    objModuleDef.RequirePack, _
                    objModuleDef.ConfigTablesID, _
                    objModuleDef.defType, _
                    objModuleDef.ReleaseVal) Then
                    ' The object's own key is returned, so the caller sees a positive number on
                    ' both a successful insert and a successful update.
                    rtn = objModuleDef.IDModuleDef
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' Any exception in this block yields 0, the same value as a failed insert or update.
            rtn = 0
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Loads definitions filtered by ConfigID, PortalID and ShowAll through GetModuleDefDS, then
    ''' turns each row into a Transport.ModuleDef with its full constructor. Returns Nothing when
    ''' there are no rows, when GetModuleDefDS fell back to its blank table, or when any row fails
    ''' to cast. Callers must check for Nothing rather than for an empty array.
    ''' </summary>
    Public Function GetModuleDefOBJ(Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As Transport.ModuleDef()
        Try
            Dim ModuleDefDS As DataSet = GetModuleDefDS(ConfigID, PortalID, ShowAll)
            ' The DataView has no filter or sort, so rows keep the order in which the procedure
            ' returned them.
            Dim ModuleDefDV As DataView = New DataView(ModuleDefDS.Tables(0))

            ' Zero rows, including the blank fallback table, lead to Nothing rather than to an
            ' empty array.
            If ModuleDefDV.Count > 0 Then
                ' VB array declarations give the upper bound inclusively, so Count - 1 yields
                ' exactly Count slots. Three rows allocate indexes 0 to 2.
                Dim rtnModuleDefArray(ModuleDefDV.Count - 1) As Transport.ModuleDef

                Dim ModuleDefDRV As DataRowView
                Dim i As Integer = 0
                For Each ModuleDefDRV In ModuleDefDV
                    ' Positional constructor call, so the order of these casts must match
                    ' Transport.ModuleDef's constructor parameters exactly. A DBNull in any column
                    ' aborts the whole result through the catch below.
                    rtnModuleDefArray(i) = New Transport.ModuleDef(CType(ModuleDefDRV("IDModuleDef"), Integer), _
                    CType(ModuleDefDRV("PortalID"), Integer), _
                    CType(ModuleDefDRV("FriendlyName"), String), _
                    CType(ModuleDefDRV("DesktopSrc"), String), _
                    CType(ModuleDefDRV("EditSrc"), String), _
                    CType(ModuleDefDRV("MobileSrc"), String), _
                    CType(ModuleDefDRV("Release"), Integer), _
                    CType(ModuleDefDRV("CreatedDate"), Date), _
                    CType(ModuleDefDRV("OrderBy"), String), _
                    CType(ModuleDefDRV("TitleField"), String), _
                    CType(ModuleDefDRV("PortalField"), String), _
                    CType(ModuleDefDRV("IDField"), String), _
                    CType(ModuleDefDRV("ConfigID"), Integer), _
                    CType(ModuleDefDRV("Description"), String), _
                    CType(ModuleDefDRV("MasterDefID"), Integer), _
                    CType(ModuleDefDRV("WhereField"), String), _
                    CType(ModuleDefDRV("FromField"), String), _
                    CType(ModuleDefDRV("defInternal"), Boolean), _
                    CType(ModuleDefDRV("defTabID"), Integer), _
                    CType(ModuleDefDRV("defElementsID"), Integer), _
                    CType(ModuleDefDRV("defPortalID"), Integer), _
                    CType(ModuleDefDRV("mdGUID"), String), _
                    CType(ModuleDefDRV("RequirePack"), Integer), _
                    CType(ModuleDefDRV("ConfigTablesID"), Integer), _
                    CType(ModuleDefDRV("defType"), Integer), _
                    CType(ModuleDefDRV("ReleaseVal"), Integer))
                    ' i tracks the slot for the next row, because For Each over the view supplies
                    ' no index.
                    i = i + 1
                Next
                Return rtnModuleDefArray
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' Any cast or read failure discards the rows already mapped and returns Nothing for
            ' the whole set.
            Return Nothing
        End Try
    End Function
    Public Function AddModuleDef( _
            ByVal PortalID As Integer, _
            ByVal FriendlyName As String, _
            ByVal DesktopSrc As String, _
            ByVal EditSrc As String, _
            ByVal MobileSrc As String, _
            ByVal Release As Integer, _
            ByVal CreatedDate As Date, _
            ByVal OrderBy As String, _
            ByVal TitleField As String, _
            ByVal PortalField As String, _
            ByVal IDField As String, _
            ByVal ConfigID As Integer, _
            ByVal Description As String, _
            ByVal MasterDefID As Integer, _
            ByVal WhereField As String, _
            ByVal FromField As String, _
            ByVal defInternal As Boolean, _
            ByVal defTabID As Integer, _
            ByVal defElementsID As Integer, _
            ByVal defPortalID As Integer, _
            ByVal mdGUID As String, _
            ByVal RequirePack As Integer, _
            ByVal ConfigTablesID As Integer, _
            ByVal defType As Integer, _
            ByVal ReleaseVal As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            ' The Output direction makes SqlClient fill retParm.Value after execution, so the
            ' value is only meaningful once the command has run.
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            Dim param0 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param0.Value = PortalID
            myCommand.Parameters.Add(param0)
            ' The NVarChar sizes bound how many characters are sent for each text field. The
            ' limits are 128 for the friendly name, 256 for the three source paths, 50 for the
            ' field-name columns, 2000 for the description, 200 and 400 for the where and from
            ' text, and 40 for mdGUID.
            Dim param1 As New SqlParameter("@FriendlyName", SqlDbType.NVarChar, 128)
            param1.Value = FriendlyName
            myCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@DesktopSrc", SqlDbType.NVarChar, 256)
            param2.Value = DesktopSrc
            myCommand.Parameters.Add(param2)
            Dim param3 As New SqlParameter("@EditSrc", SqlDbType.NVarChar, 256)
            param3.Value = EditSrc
            myCommand.Parameters.Add(param3)
            Dim param4 As New SqlParameter("@MobileSrc", SqlDbType.NVarChar, 256)
            param4.Value = MobileSrc
            myCommand.Parameters.Add(param4)
            Dim param5 As New SqlParameter("@Release", SqlDbType.Int, 4)
            param5.Value = Release
            myCommand.Parameters.Add(param5)
            ' DateTime with size 8 matches the storage width of SQL datetime. The caller's
            ' CreatedDate is sent as given rather than being replaced with the current time.
            Dim param6 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            param6.Value = CreatedDate
            myCommand.Parameters.Add(param6)
            Dim param7 As New SqlParameter("@OrderBy", SqlDbType.NVarChar, 50)
            param7.Value = OrderBy
            myCommand.Parameters.Add(param7)
            Dim param8 As New SqlParameter("@TitleField", SqlDbType.NVarChar, 50)
            param8.Value = TitleField
            myCommand.Parameters.Add(param8)
            Dim param9 As New SqlParameter("@PortalField", SqlDbType.NVarChar, 50)
            param9.Value = PortalField
            myCommand.Parameters.Add(param9)
            Dim param10 As New SqlParameter("@IDField", SqlDbType.NVarChar, 50)
            param10.Value = IDField
            myCommand.Parameters.Add(param10)
            Dim param11 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param11.Value = ConfigID
            myCommand.Parameters.Add(param11)
            Dim param12 As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
            param12.Value = Description
            myCommand.Parameters.Add(param12)
            Dim param13 As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
            param13.Value = MasterDefID
            myCommand.Parameters.Add(param13)
            Dim param14 As New SqlParameter("@WhereField", SqlDbType.NVarChar, 200)
            param14.Value = WhereField
            myCommand.Parameters.Add(param14)
            Dim param15 As New SqlParameter("@FromField", SqlDbType.NVarChar, 400)
            param15.Value = FromField
            myCommand.Parameters.Add(param15)
            Dim param16 As New SqlParameter("@defInternal", SqlDbType.Bit, 1)
            ' In VB, CInt(True) is -1 and CInt(False) is 0. Math.Abs therefore turns the Boolean
            ' into the 1 or 0 that a bit parameter expects. Every Boolean sent in this class uses
            ' the same conversion.
            param16.Value = Math.Abs(CInt(defInternal))
            myCommand.Parameters.Add(param16)
            Dim param17 As New SqlParameter("@defTabID", SqlDbType.Int, 4)
            param17.Value = defTabID
            myCommand.Parameters.Add(param17)
            Dim param18 As New SqlParameter("@defElementsID", SqlDbType.Int, 4)
            param18.Value = defElementsID
            myCommand.Parameters.Add(param18)
            Dim param19 As New SqlParameter("@defPortalID", SqlDbType.Int, 4)
            param19.Value = defPortalID
            myCommand.Parameters.Add(param19)
            Dim param20 As New SqlParameter("@mdGUID", SqlDbType.NVarChar, 40)
            param20.Value = mdGUID
            myCommand.Parameters.Add(param20)
            Dim param21 As New SqlParameter("@RequirePack", SqlDbType.Int, 4)
            param21.Value = RequirePack
            myCommand.Parameters.Add(param21)
            Dim param22 As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            param22.Value = ConfigTablesID
            myCommand.Parameters.Add(param22)
            Dim param23 As New SqlParameter("@defType", SqlDbType.Int, 4)
            param23.Value = defType
            myCommand.Parameters.Add(param23)
            Dim param24 As New SqlParameter("@ReleaseVal", SqlDbType.Int, 4)
            param24.Value = ReleaseVal
            myCommand.Parameters.Add(param24)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' Read only after execution. A DBNull output makes CType throw InvalidCastException,
            ' which the catch below turns into a 0 return.
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' 0 is the failure value that SaveModuleDef and SaveAllModuleDef test with their
            ' greater-than-zero checks.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends every column of the definition identified by IDModuleDef. All values are required, so
    ''' this method cannot send only the changed ones, and callers must supply current values for
    ''' the fields they keep. Returns False only when an exception occurs, not when no row matches
    ''' the key.
    ''' </summary>
    Public Function UpdateModuleDef( _
        ByVal IDModuleDef As Integer, _
        ByVal PortalID As Integer, _
        ByVal FriendlyName As String, _
        ByVal DesktopSrc As String, _
        ByVal EditSrc As String, _
        ByVal MobileSrc As String, _
        ByVal Release As Integer, _
        ByVal CreatedDate As Date, _
        ByVal OrderBy As String, _
        ByVal TitleField As String, _
        ByVal PortalField As String, _
        ByVal IDField As String, _
        ByVal ConfigID As Integer, _
        ByVal Description As String, _
        ByVal MasterDefID As Integer, _
        ByVal WhereField As String, _
        ByVal FromField As String, _
        ByVal defInternal As Boolean, _
        ByVal defTabID As Integer, _
        ByVal defElementsID As Integer, _
        ByVal defPortalID As Integer, _
        ByVal mdGUID As String, _
        ByVal RequirePack As Integer, _
        ByVal ConfigTablesID As Integer, _
        ByVal defType As Integer, _
        ByVal ReleaseVal As Integer) As Boolean

        ' Starts as True and changes only in the catch, so success means that no exception was
        ' raised.
        Dim blnReturnVal As Boolean = True

        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            ' The key is sent as an ordinary input. Parameters are matched by name, so its
            ' position in the collection is not significant.
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param1.Value = PortalID
            myCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@FriendlyName", SqlDbType.NVarChar, 128)
            param2.Value = FriendlyName
            myCommand.Parameters.Add(param2)
            Dim param3 As New SqlParameter("@DesktopSrc", SqlDbType.NVarChar, 256)
            param3.Value = DesktopSrc
            myCommand.Parameters.Add(param3)
            Dim param4 As New SqlParameter("@EditSrc", SqlDbType.NVarChar, 256)
            param4.Value = EditSrc
            myCommand.Parameters.Add(param4)
            Dim param5 As New SqlParameter("@MobileSrc", SqlDbType.NVarChar, 256)
            param5.Value = MobileSrc
            myCommand.Parameters.Add(param5)
            Dim param6 As New SqlParameter("@Release", SqlDbType.Int, 4)
            param6.Value = Release
            myCommand.Parameters.Add(param6)
            Dim param7 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            param7.Value = CreatedDate
            myCommand.Parameters.Add(param7)
            Dim param8 As New SqlParameter("@OrderBy", SqlDbType.NVarChar, 50)
            param8.Value = OrderBy
            myCommand.Parameters.Add(param8)
            Dim param9 As New SqlParameter("@TitleField", SqlDbType.NVarChar, 50)
            param9.Value = TitleField
            myCommand.Parameters.Add(param9)
            Dim param10 As New SqlParameter("@PortalField", SqlDbType.NVarChar, 50)
            param10.Value = PortalField
            myCommand.Parameters.Add(param10)
            Dim param11 As New SqlParameter("@IDField", SqlDbType.NVarChar, 50)
            param11.Value = IDField
            myCommand.Parameters.Add(param11)
            Dim param12 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param12.Value = ConfigID
            myCommand.Parameters.Add(param12)
            Dim param13 As New SqlParameter("@Description", SqlDbType.NVarChar, 2000)
            param13.Value = Description
            myCommand.Parameters.Add(param13)
            Dim param14 As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
            param14.Value = MasterDefID
            myCommand.Parameters.Add(param14)
            Dim param15 As New SqlParameter("@WhereField", SqlDbType.NVarChar, 200)
            param15.Value = WhereField
            myCommand.Parameters.Add(param15)
            Dim param16 As New SqlParameter("@FromField", SqlDbType.NVarChar, 400)
            param16.Value = FromField
            myCommand.Parameters.Add(param16)
            Dim param17 As New SqlParameter("@defInternal", SqlDbType.Bit, 1)
            ' Same Boolean-to-bit conversion as in AddModuleDef: True sends 1 and False sends 0.
            param17.Value = Math.Abs(CInt(defInternal))
            myCommand.Parameters.Add(param17)
            Dim param18 As New SqlParameter("@defTabID", SqlDbType.Int, 4)
            param18.Value = defTabID
            myCommand.Parameters.Add(param18)
            Dim param19 As New SqlParameter("@defElementsID", SqlDbType.Int, 4)
            param19.Value = defElementsID
            myCommand.Parameters.Add(param19)
            Dim param20 As New SqlParameter("@defPortalID", SqlDbType.Int, 4)
            param20.Value = defPortalID
            myCommand.Parameters.Add(param20)
            Dim param21 As New SqlParameter("@mdGUID", SqlDbType.NVarChar, 40)
            param21.Value = mdGUID
            myCommand.Parameters.Add(param21)
            Dim param22 As New SqlParameter("@RequirePack", SqlDbType.Int, 4)
            param22.Value = RequirePack
            myCommand.Parameters.Add(param22)
            Dim param23 As New SqlParameter("@ConfigTablesID", SqlDbType.Int, 4)
            param23.Value = ConfigTablesID
            myCommand.Parameters.Add(param23)
            Dim param24 As New SqlParameter("@defType", SqlDbType.Int, 4)
            param24.Value = defType
            myCommand.Parameters.Add(param24)
            Dim param25 As New SqlParameter("@ReleaseVal", SqlDbType.Int, 4)
            param25.Value = ReleaseVal
            myCommand.Parameters.Add(param25)

            myConnection.Open()
            ' No affected-row count is read, so a key that matches nothing still leaves
            ' blnReturnVal True.
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try

        Return blnReturnVal
    End Function
    Public Function FlipModuleDefRelease(ByVal IDModuleDef As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipModuleDefRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            Dim retParm As New SqlParameter("@Release", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' A DBNull output raises InvalidCastException in CType and ends in the 0 returned by
            ' the catch.
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    Public Function CopyModuleDef(ByVal IDModuleDef As Integer, Optional ByVal NewTitle As String = "") As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@New_Title", SqlDbType.NVarChar, 128)
            param1.Value = NewTitle
            myCommand.Parameters.Add(param1)
            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@New_IDModuleDef", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Opens a reader over definitions filtered by ConfigID and PortalID, both defaulting to -1,
    ''' with ShowAll defaulting to True and sent as 1. The connection opened here is not closed in
    ''' this method, so the caller must close the returned reader. Returns Nothing on failure.
    ''' </summary>
    Public Function GetModuleDefSR(Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param0.Value = ConfigID
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param1.Value = PortalID
            myCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            ' Sent as Int rather than Bit, but the Math.Abs conversion still limits the value to 1
            ' or 0.
            param2.Value = Math.Abs(CInt(ShowAll))
            myCommand.Parameters.Add(param2)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet twin of GetModuleDefSR with the same parameters and defaults, and the source that
    ''' GetModuleDefOBJ reads from. On failure it returns the one-table blank DataSet, which
    ''' GetModuleDefOBJ sees as zero rows and answers with Nothing.
    ''' </summary>
    Public Function GetModuleDefDS(Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModuleDef", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param0.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param1.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
            param2.Value = Math.Abs(CInt(ShowAll))
            myCommand.SelectCommand.Parameters.Add(param2)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Reader over a single definition by key. The OBJ and DS versions call the same procedure, so
    ''' a change to its result columns affects all three. Only the OBJ version depends on column
    ''' names.
    ''' </summary>
    Public Function GetSingleModuleDef(ByVal IDModuleDef As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleDef", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
            param0.Value = IDModuleDef
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Overload that finds a definition by its mdGUID text instead of the integer key. The text is
    ''' sent as NVarChar of up to 40 characters. Returns an open reader, or Nothing on failure.
    ''' </summary>
    Public Function GetSingleModuleDef(ByVal mdGUID As String) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleDefByGUID", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@mdGUID", SqlDbType.NVarChar, 40)
            param0.Value = mdGUID
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet of the definitions for one configuration, with ShowAll sent as 1 or 0. There is no
    ''' Try block, so a database error reaches the caller instead of producing a blank DataSet.
    ''' </summary>
    Public Function GetModuleDefByConfigDS(ByVal ConfigID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlDataAdapter("lgk_GetModuleDefByConfig", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
        param0.Value = ConfigID
        myCommand.SelectCommand.Parameters.Add(param0)
        Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
        param2.Value = Math.Abs(CInt(ShowAll))
        myCommand.SelectCommand.Parameters.Add(param2)
        Dim myDataSet As New DataSet()
        myCommand.Fill(myDataSet)
        myConnection.Close()
        Return myDataSet

    End Function
    ''' <summary>
    ''' Reader version used by DeleteAllModuleDefsByConfig. Like the DataSet version it has no Try
    ''' block, so the calling method's handler sees any failure here.
    ''' </summary>
    Public Function GetModuleDefByConfigSR(ByVal ConfigID As Integer, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModuleDefByConfig", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
        param0.Value = ConfigID
        myCommand.Parameters.Add(param0)
        Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
        param2.Value = Math.Abs(CInt(ShowAll))
        myCommand.Parameters.Add(param2)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    ''' <summary>
    ''' Reader over the definitions whose master is MasterDefID. DeleteAllModuleDefinitions walks it
    ''' to delete the children before the master. Errors are not caught here.
    ''' </summary>
    Public Function GetModuleDefByMasterSR(ByVal MasterDefID As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModuleDefByMaster", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
        param0.Value = MasterDefID
        myCommand.Parameters.Add(param0)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    ''' <summary>
    ''' Looks up a module's master definition and, through the optional ByRef argument, its
    ''' definition key, both returned as output parameters. ModuleDefID is assigned only when its
    ''' output is neither Nothing nor DBNull, so otherwise the caller's variable keeps its prior
    ''' value. The return is 0 when the master output is null. There is no Try block, so failures
    ''' reach the caller.
    ''' </summary>
    Public Function GetMasterDefByModuleID(ByVal ModuleID As Integer, Optional ByRef ModuleDefID As Integer = 0) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetMasterDefByModuleID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleID", SqlDbType.Int, 4)
        param0.Value = ModuleID
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        Dim paramReturningModuleDefID As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        paramReturningModuleDefID.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(paramReturningModuleDefID)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        ' And evaluates both sides, unlike AndAlso. Both sides are plain reference comparisons
        ' that cannot throw, so the outcome is the same either way.
        If paramReturningModuleDefID.Value IsNot Nothing And paramReturningModuleDefID.Value IsNot DBNull.Value Then
            ModuleDefID = CType(paramReturningModuleDefID.Value, Integer)
        End If

        ' 0 stands for "no master found", so a stored master key of 0 could not be told apart from
        ' a missing one.
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return 0
        End If
    End Function
    Public Function GetSingleModuleDefName(ByVal IDModuleDef As Integer) As String
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleModuleDefName", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@IDModuleDef", SqlDbType.Int, 4)
        param0.Value = IDModuleDef
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@ModuleName", SqlDbType.NVarChar, 400)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, String)
        Else
            Return "Unknown"
        End If
    End Function

    Public Function GetDefinitionsByModuleID(ByVal ModuleID As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetDefinitionsByModuleID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleID", SqlDbType.Int, 4)
        param0.Value = ModuleID
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)

        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Maps a definition key to its master key through the output parameter, returning 0 when no
    ''' value comes back. Errors reach the caller.
    ''' </summary>
    Public Function GetMasterDefByModuleDefID(ByVal ModuleDefID As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetMasterDefByModuleDefID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        param0.Value = ModuleDefID
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Finds the definition derived from MasterDefID, optionally narrowed by PortalID, whose
    ''' default of -1 is sent as is. Returns its key, or 0 when the output is null.
    ''' </summary>
    Public Function GetSingleModuleDefByMaster(ByVal MasterDefID As Integer, Optional ByVal PortalID As Integer = -1) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleModuleDefByMaster", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
        param0.Value = MasterDefID
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        param1.Value = PortalID
        myCommand.Parameters.Add(param1)
        Dim retParm As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns a definition's portal key. Unlike most neighbouring lookups it uses -1 rather than 0
    ''' when the output is null, so callers must test for -1.
    ''' </summary>
    Public Function GetPortalByModuleDefID(ByVal ModuleDefID As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetPortalByModuleDefID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        param0.Value = ModuleDefID
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return -1
        End If
    End Function
    Public Function GetModuleDefByModuleID(ByVal IDModules As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModuleDefByModuleID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
        param0.Value = IDModules
        myCommand.Parameters.Add(param0)
        Dim retParm As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' DataSet of modules for PortalID, with ShowAll sent as 1 or 0. There is no Try block, so
    ''' errors reach the caller.
    ''' </summary>
    Public Function GetModulesByFacesPortalIDDS(ByVal PortalID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlDataAdapter("lgk_GetModulesByFacesPortalID", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        param0.Value = PortalID
        myCommand.SelectCommand.Parameters.Add(param0)
        Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
        param2.Value = Math.Abs(CInt(ShowAll))
        myCommand.SelectCommand.Parameters.Add(param2)
        Dim myDataSet As New DataSet()
        myCommand.Fill(myDataSet)
        myConnection.Close()
        Return myDataSet
    End Function
    ''' <summary>
    ''' Reader version of the previous lookup, with the same parameters. The caller must close the
    ''' returned reader.
    ''' </summary>
    Public Function GetModulesByFacesPortalIDSR(ByVal PortalID As Integer, Optional ByVal ShowAll As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModulesByFacesPortalID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        param0.Value = PortalID
        myCommand.Parameters.Add(param0)
        Dim param2 As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
        param2.Value = Math.Abs(CInt(ShowAll))
        myCommand.Parameters.Add(param2)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    ''' <summary>
    ''' Sends a module key and an element key to lgk_SetModuleView. No result is read and no error
    ''' is caught, so a failure surfaces as an exception in the caller.
    ''' </summary>
    Public Sub SetModuleView(ByVal moduleId As Integer, ByVal ElementID As Integer)
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_SetModuleView", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleID", SqlDbType.Int, 4)
        param0.Value = moduleId
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
        param1.Value = ElementID
        myCommand.Parameters.Add(param1)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
    End Sub
    ''' <summary>
    ''' Sends a module key and ModItemID. Nothing comes back, and errors are not caught here.
    ''' </summary>
    Public Sub UpdateModuleItem(ByVal ModuleId As Integer, ByVal ModItemID As Integer)
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_UpdateModuleItem", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleId", SqlDbType.Int, 4)
        param0.Value = ModuleId
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@ModItemID", SqlDbType.Int, 4)
        param1.Value = ModItemID
        myCommand.Parameters.Add(param1)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
    End Sub
    ''' <summary>
    ''' Copies each module placed on SourceElementID onto DestElementID by reading every row and
    ''' calling AddModules with that row's values. The reader is requested with DestTabID as its
    ''' FacesID filter, and DestTabID is also passed as the new rows' FacesID. Returns True after
    ''' the loop. When an exception is caught it returns Nothing, which a Boolean function returns
    ''' as False.
    ''' </summary>
    Public Function CopyModules(ByVal SourceElementID As Integer, ByVal DestElementID As Integer, ByVal DestTabID As Integer) As Boolean
        ' Called outside the Try, so a failure while opening the reader reaches the caller instead
        ' of the handler below.
        Dim rdrModules As SqlDataReader = GetModulesByElementIDSR(SourceElementID, DestTabID)
        Try
            If (rdrModules IsNot Nothing) Then
                If (rdrModules.HasRows = True) Then
                    Do While rdrModules.Read
                        ' Each row becomes a new module through AddModules. Its return value, the
                        ' new key or 0, is not checked, so a failed insert neither stops the copy
                        ' nor changes the result. LastUpdated is not read from the row, because
                        ' AddModules stamps today's date itself.
                        AddModules(DestTabID, _
                        CType(rdrModules("ModuleDefID"), Integer), _
                        CType(rdrModules("ModuleOrder"), Integer), _
                        CType(rdrModules("PaneName"), String), _
                        CType(rdrModules("ModuleTitle"), String), _
                        CType(rdrModules("AuthorizedEditRoles"), String), _
                        CType(rdrModules("CacheTime"), Integer), _
                        CType(rdrModules("ShowMobile"), Integer), _
                        CType(rdrModules("ModuleImage"), String), _
                        DestElementID, _
                        CType(rdrModules("AuthorizedViewRoles"), String), _
                        CType(rdrModules("ModuleImgTitle"), String), _
                        CType(rdrModules("ModuleImgBody"), String), _
                        CType(rdrModules("ModuleAlign"), Integer), _
                        CType(rdrModules("TitleVisible"), Boolean), _
                        CType(rdrModules("cssTitle"), String), _
                        CType(rdrModules("cssBody"), String), _
                        CType(rdrModules("hrSep"), Integer), _
                        CType(rdrModules("ModItemID"), Integer), _
                        CType(rdrModules("SingleItem"), Boolean), _
                        CType(rdrModules("ModuleWidth"), String), _
                        CType(rdrModules("ModuleHeight"), String), _
                        CType(rdrModules("Release"), Integer), _
                        CType(rdrModules("CreatedByUsersID"), Integer), _
                        CType(rdrModules("CreatedDate"), Date), _
                        CType(rdrModules("Collapsible"), Integer), _
                        CType(rdrModules("Movable"), Integer), _
                        CType(rdrModules("WrapperSrc"), String), _
                        CType(rdrModules("ModuleVAlign"), Integer))
                    Loop
                End If
            End If
            ' Closed here on success. The Finally below runs on every path and closes the reader
            ' again.
            If (rdrModules IsNot Nothing) Then rdrModules.Close()
            Return True
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        Finally
            If (rdrModules IsNot Nothing) Then rdrModules.Close()
        End Try
        ' Reached only after the catch, and Nothing converts to False for the Boolean return.
        Return Nothing
    End Function

    ''' <summary>
    ''' Reader over modules for a FacesID. Errors reach the caller, and the caller must close the
    ''' reader.
    ''' </summary>
    Public Function GetModulesByFacesID(ByVal FacesID As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModulesByFacesID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
        param0.Value = FacesID
        myCommand.Parameters.Add(param0)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    ''' <summary>
    ''' DataSet version of the FacesID lookup, which falls back to the one-table blank DataSet on
    ''' error.
    ''' </summary>
    Public Function GetModulesByFacesIDDS(ByVal FacesID As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModulesByFacesID", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            param0.Value = FacesID
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Modules on one element, optionally filtered by FacesID with a default of -1. Errors produce
    ''' the blank DataSet.
    ''' </summary>
    Public Function GetModulesByElementIDDS(ByVal ElementID As Integer, Optional ByVal FacesID As Integer = -1) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModulesByElementID", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            ' @FacesID is added before @ElementID. This has no effect, because stored-procedure
            ' parameters bind by name.
            Dim param2 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            param2.Value = FacesID
            myCommand.SelectCommand.Parameters.Add(param2)
            Dim param0 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
            param0.Value = ElementID
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function

    ''' <summary>
    ''' Reader version used by CopyModules. It has no Try block, so errors reach the caller.
    ''' </summary>
    Public Function GetModulesByElementIDSR(ByVal ElementID As Integer, Optional ByVal FacesID As Integer = -1) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModulesByElementID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param2 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
        param2.Value = FacesID
        myCommand.Parameters.Add(param2)
        Dim param0 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
        param0.Value = ElementID
        myCommand.Parameters.Add(param0)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    ''' <summary>
    ''' DataSet of the modules that use a given definition. There is no error handling in this
    ''' method.
    ''' </summary>
    Public Function GetModulesByDefIDDS(ByVal ModuleDefID As Integer) As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlDataAdapter("lgk_GetModulesByDefID", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        param0.Value = ModuleDefID
        myCommand.SelectCommand.Parameters.Add(param0)
        Dim myDataSet As New DataSet()
        myCommand.Fill(myDataSet)
        myConnection.Close()
        Return myDataSet

    End Function
    ''' <summary>
    ''' Reader twin of GetModulesByDefIDDS. The caller must close the returned reader.
    ''' </summary>
    Public Function GetModulesByDefID(ByVal ModuleDefID As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModulesByDefID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        param0.Value = ModuleDefID
        myCommand.Parameters.Add(param0)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    Public Sub UpdateModuleOrder(ByVal ModuleId As Integer, ByVal ModuleOrder As Integer, ByVal pane As String)
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_UpdateModuleOrder", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleId", SqlDbType.Int, 4)
        param0.Value = ModuleId
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@ModuleOrder", SqlDbType.Int, 4)
        param1.Value = ModuleOrder
        myCommand.Parameters.Add(param1)
        Dim param5 As New SqlParameter("@PaneName", SqlDbType.NVarChar, 256)
        param5.Value = pane
        myCommand.Parameters.Add(param5)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
    End Sub
    ''' <summary>
    ''' Removes all modules of an element in one procedure call. It returns True whenever no
    ''' exception is raised, and exceptions reach the caller because there is no Try block.
    ''' </summary>
    Public Function DeleteAllModules(ByVal ElementID As Integer) As Boolean
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_DeleteAllModules", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
        param0.Value = ElementID
        myCommand.Parameters.Add(param0)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        ' The value is fixed, and no path in this method returns False.
        Return True
    End Function
    ''' <summary>
    ''' Sends an element key and a release value to be applied to its modules. Release defaults to 2
    ''' when the caller omits it. Returns True, or lets an exception reach the caller.
    ''' </summary>
    Public Function SwitchAllModules(ByVal ElementID As Integer, Optional ByVal Release As Integer = 2) As Boolean
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_SwitchAllModules", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
        param0.Value = ElementID
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@Release", SqlDbType.Int, 4)
        param1.Value = Release
        myCommand.Parameters.Add(param1)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        Return True
    End Function
    ''' <summary>
    ''' Deletes one placed module by key. Returns False only when an exception is caught.
    ''' </summary>
    Public Function DeleteModules(ByVal IDModules As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Same counting rule as SaveAllModuleDef. Returns -1 for a Nothing array, otherwise the number
    ''' of SaveModules calls that returned a key above zero.
    ''' </summary>
    Public Function SaveAllModules(ByRef objModules() As Transport.Modules) As Integer
        If objModules Is Nothing Then
            Return -1
        End If
        Dim objModuleItem As Transport.Modules
        Dim rtn As Integer = 0
        Try
            For Each objModuleItem In objModules
                ' SaveModules returns 0 on failure and the object's key on success, so only
                ' positive keys increase the count.
                If SaveModules(objModuleItem) > 0 Then
                    rtn += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Builds a Transport.Modules from the first row of lgk_GetSingleModules, field by field, or
    ''' returns Nothing when there is no row. As with the definition reader, a DBNull column raises
    ''' in CType, and the object filled so far is still returned.
    ''' </summary>
    Public Function GetSingleModulesOBJ(ByVal IDModules As Integer) As Transport.Modules
        Dim objModules As Transport.Modules = Nothing
        Dim GetSingleModulesReader As SqlDataReader = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            GetSingleModulesReader = ExecuteReaderOrClose(myCommand)
            If GetSingleModulesReader IsNot Nothing Then
                If GetSingleModulesReader.Read Then
                    objModules = New Transport.Modules
                    objModules.IDModules = CType(GetSingleModulesReader("IDModules"), Integer)
                    objModules.FacesID = CType(GetSingleModulesReader("FacesID"), Integer)
                    objModules.ModuleDefID = CType(GetSingleModulesReader("ModuleDefID"), Integer)
                    objModules.ModuleOrder = CType(GetSingleModulesReader("ModuleOrder"), Integer)
                    objModules.PaneName = CType(GetSingleModulesReader("PaneName"), String)
                    objModules.ModuleTitle = CType(GetSingleModulesReader("ModuleTitle"), String)
                    objModules.AuthorizedEditRoles = CType(GetSingleModulesReader("AuthorizedEditRoles"), String)
                    objModules.CacheTime = CType(GetSingleModulesReader("CacheTime"), Integer)
                    objModules.ShowMobile = CType(GetSingleModulesReader("ShowMobile"), Integer)
                    objModules.ModuleImage = CType(GetSingleModulesReader("ModuleImage"), String)
                    objModules.ElementID = CType(GetSingleModulesReader("ElementID"), Integer)
                    objModules.AuthorizedViewRoles = CType(GetSingleModulesReader("AuthorizedViewRoles"), String)
                    objModules.ModuleImgTitle = CType(GetSingleModulesReader("ModuleImgTitle"), String)
                    objModules.ModuleImgBody = CType(GetSingleModulesReader("ModuleImgBody"), String)
                    objModules.ModuleAlign = CType(GetSingleModulesReader("ModuleAlign"), Integer)
                    objModules.TitleVisible = CType(GetSingleModulesReader("TitleVisible"), Boolean)
                    objModules.cssTitle = CType(GetSingleModulesReader("cssTitle"), String)
                    objModules.cssBody = CType(GetSingleModulesReader("cssBody"), String)
                    objModules.hrSep = CType(GetSingleModulesReader("hrSep"), Integer)
                    objModules.ModItemID = CType(GetSingleModulesReader("ModItemID"), Integer)
                    objModules.SingleItem = CType(GetSingleModulesReader("SingleItem"), Boolean)
                    objModules.ModuleWidth = CType(GetSingleModulesReader("ModuleWidth"), String)
                    objModules.ModuleHeight = CType(GetSingleModulesReader("ModuleHeight"), String)
                    objModules.Release = CType(GetSingleModulesReader("Release"), Integer)
                    objModules.CreatedByUsersID = CType(GetSingleModulesReader("CreatedByUsersID"), Integer)
                    objModules.CreatedDate = CType(GetSingleModulesReader("CreatedDate"), Date)
                    ' LastUpdated is read here, but the add and update methods never take it from
                    ' the object. Both send today's date instead.
                    objModules.LastUpdated = CType(GetSingleModulesReader("LastUpdated"), Date)
                    objModules.Collapsible = CType(GetSingleModulesReader("Collapsible"), Integer)
                    objModules.Movable = CType(GetSingleModulesReader("Movable"), Integer)
                    objModules.WrapperSrc = CType(GetSingleModulesReader("WrapperSrc"), String)
                    objModules.ModuleVAlign = CType(GetSingleModulesReader("ModuleVAlign"), Integer)
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        Finally
            If GetSingleModulesReader IsNot Nothing Then GetSingleModulesReader.Close()
        End Try
        Return objModules
    End Function
    ''' <summary>
    ''' DataSet twin of the single-module reader, with the blank-table fallback on error.
    ''' </summary>
    Public Function GetSingleModulesDS(ByVal IDModules As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleModules", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Same dispatch as SaveModuleDef. An IDModules of zero or less inserts through AddModules and
    ''' writes the new key back. A positive key updates through UpdateModules. Returns the key on
    ''' success, and 0 on failure or for Nothing. The object's LastUpdated is not passed on either
    ''' path.
    ''' </summary>
    Public Function SaveModules(ByRef objModules As Transport.Modules) As Integer
        Dim rtn As Integer = 0
        If objModules Is Nothing Then
            Return rtn
        End If
        Try
            If objModules.IDModules <= 0 Then
                rtn = AddModules( _
                    objModules.FacesID, _
                    objModules.ModuleDefID, _
                    objModules.ModuleOrder, _
                    objModules.PaneName, _
                    objModules.ModuleTitle, _
                    objModules.AuthorizedEditRoles, _
                    objModules.CacheTime, _
                    objModules.ShowMobile, _
                    objModules.ModuleImage, _
                    objModules.ElementID, _
                    objModules.AuthorizedViewRoles, _
                    objModules.ModuleImgTitle, _
                    objModules.ModuleImgBody, _
                    objModules.ModuleAlign, _
                    objModules.TitleVisible, _
                    objModules.cssTitle, _
                    objModules.cssBody, _
                    objModules.hrSep, _
                    objModules.ModItemID, _
                    objModules.SingleItem, _
                    objModules.ModuleWidth, _
                    objModules.ModuleHeight, _
                    objModules.Release, _
                    objModules.CreatedByUsersID, _
                    objModules.CreatedDate, _
                    objModules.Collapsible, _
                    objModules.Movable, _
                    objModules.WrapperSrc, _
                    objModules.ModuleVAlign)
                ' A failed insert writes 0 back, which leaves the object marked as new for the
                ' next save.
                objModules.IDModules = rtn
            Else
                If UpdateModules( _
                    objModules.IDModules, _
                    objModules.FacesID, _
                    objModules.ModuleDefID, _
                    objModules.ModuleOrder, _
                    objModules.PaneName, _
                    objModules.ModuleTitle, _
                    objModules.AuthorizedEditRoles, _
                    objModules.CacheTime, _
                    objModules.ShowMobile, _
                    objModules.ModuleImage, _
                    objModules.ElementID, _
                    objModules.AuthorizedViewRoles, _
                    objModules.ModuleImgTitle, _
                    objModules.ModuleImgBody, _
                    objModules.ModuleAlign, _
                    objModules.TitleVisible, _
                    objModules.cssTitle, _
                    objModules.cssBody, _
                    objModules.hrSep, _
                    objModules.ModItemID, _
                    objModules.SingleItem, _
                    objModules.ModuleWidth, _
                    objModules.ModuleHeight, _
                    objModules.Release, _
                    objModules.CreatedByUsersID, _
                    objModules.CreatedDate, _
                    objModules.Collapsible, _
                    objModules.Movable, _
                    objModules.WrapperSrc, _
                    objModules.ModuleVAlign) Then
                    ' After a successful update, the unchanged key is returned.
                    rtn = objModules.IDModules
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            ' Any caught exception yields 0, matching the failure value of AddModules.
            rtn = 0
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Loads all modules for ConfigID through GetModulesDS and maps each row with the full
    ''' Transport.Modules constructor. Follows the same rules as GetModuleDefOBJ: Nothing when there
    ''' are no rows, and Nothing when any row fails to cast.
    ''' </summary>
    Public Function GetModulesOBJ(ByVal ConfigID As Integer) As Transport.Modules()
        Try
            Dim ModulesDS As DataSet = GetModulesDS(ConfigID)
            Dim ModulesDV As DataView = New DataView(ModulesDS.Tables(0))

            If ModulesDV.Count > 0 Then
                Dim rtnModulesArray(ModulesDV.Count - 1) As Transport.Modules

                Dim ModulesDRV As DataRowView
                Dim i As Integer = 0
                For Each ModulesDRV In ModulesDV
                    ' Constructor arguments are positional. Unlike the AddModules list, this one
                    ' includes LastUpdated between CreatedDate and Collapsible, so the two orders
                    ' differ.
                    rtnModulesArray(i) = New Transport.Modules(CType(ModulesDRV("IDModules"), Integer), _
                    CType(ModulesDRV("FacesID"), Integer), _
                    CType(ModulesDRV("ModuleDefID"), Integer), _
                    CType(ModulesDRV("ModuleOrder"), Integer), _
                    CType(ModulesDRV("PaneName"), String), _
                    CType(ModulesDRV("ModuleTitle"), String), _
                    CType(ModulesDRV("AuthorizedEditRoles"), String), _
                    CType(ModulesDRV("CacheTime"), Integer), _
                    CType(ModulesDRV("ShowMobile"), Integer), _
                    CType(ModulesDRV("ModuleImage"), String), _
                    CType(ModulesDRV("ElementID"), Integer), _
                    CType(ModulesDRV("AuthorizedViewRoles"), String), _
                    CType(ModulesDRV("ModuleImgTitle"), String), _
                    CType(ModulesDRV("ModuleImgBody"), String), _
                    CType(ModulesDRV("ModuleAlign"), Integer), _
                    CType(ModulesDRV("TitleVisible"), Boolean), _
                    CType(ModulesDRV("cssTitle"), String), _
                    CType(ModulesDRV("cssBody"), String), _
                    CType(ModulesDRV("hrSep"), Integer), _
                    CType(ModulesDRV("ModItemID"), Integer), _
                    CType(ModulesDRV("SingleItem"), Boolean), _
                    CType(ModulesDRV("ModuleWidth"), String), _
                    CType(ModulesDRV("ModuleHeight"), String), _
                    CType(ModulesDRV("Release"), Integer), _
                    CType(ModulesDRV("CreatedByUsersID"), Integer), _
                    CType(ModulesDRV("CreatedDate"), Date), _
                    CType(ModulesDRV("LastUpdated"), Date), _
                    CType(ModulesDRV("Collapsible"), Integer), _
                    CType(ModulesDRV("Movable"), Integer), _
                    CType(ModulesDRV("WrapperSrc"), String), _
                    CType(ModulesDRV("ModuleVAlign"), Integer))
                    i = i + 1
                Next
                Return rtnModulesArray
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    Public Function AddModules( _
            ByVal FacesID As Integer, _
            ByVal ModuleDefID As Integer, _
            ByVal ModuleOrder As Integer, _
            ByVal PaneName As String, _
            ByVal ModuleTitle As String, _
            ByVal AuthorizedEditRoles As String, _
            ByVal CacheTime As Integer, _
            ByVal ShowMobile As Integer, _
            ByVal ModuleImage As String, _
            ByVal ElementID As Integer, _
            ByVal AuthorizedViewRoles As String, _
            ByVal ModuleImgTitle As String, _
            ByVal ModuleImgBody As String, _
            ByVal ModuleAlign As Integer, _
            ByVal TitleVisible As Boolean, _
            ByVal cssTitle As String, _
            ByVal cssBody As String, _
            ByVal hrSep As Integer, _
            ByVal ModItemID As Integer, _
            ByVal SingleItem As Boolean, _
            ByVal ModuleWidth As String, _
            ByVal ModuleHeight As String, _
            ByVal Release As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal Collapsible As Integer, _
            ByVal Movable As Integer, _
            ByVal WrapperSrc As String, _
            ByVal ModuleVAlign As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            Dim param0 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            param0.Value = FacesID
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
            param1.Value = ModuleDefID
            myCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@ModuleOrder", SqlDbType.Int, 4)
            param2.Value = ModuleOrder
            myCommand.Parameters.Add(param2)
            ' Text limits sent for a module: pane name 50, title 256, role lists 500, image fields
            ' 300, css classes 50, width and height 4, wrapper source 400.
            Dim param5 As New SqlParameter("@PaneName", SqlDbType.NVarChar, 50)
            param5.Value = PaneName
            myCommand.Parameters.Add(param5)
            Dim v1 As New SqlParameter("@ModuleTitle", SqlDbType.NVarChar, 256)
            v1.Value = ModuleTitle
            myCommand.Parameters.Add(v1)
            Dim param3 As New SqlParameter("@AuthorizedEditRoles", SqlDbType.NVarChar, 500)
            param3.Value = AuthorizedEditRoles
            myCommand.Parameters.Add(param3)
            Dim param4 As New SqlParameter("@CacheTime", SqlDbType.Int, 4)
            param4.Value = CacheTime
            myCommand.Parameters.Add(param4)
            Dim v2 As New SqlParameter("@ShowMobile", SqlDbType.Int, 4)
            v2.Value = ShowMobile
            myCommand.Parameters.Add(v2)
            Dim v3 As New SqlParameter("@ModuleImage", SqlDbType.NVarChar, 300)
            v3.Value = ModuleImage
            myCommand.Parameters.Add(v3)
            Dim v4 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
            v4.Value = ElementID
            myCommand.Parameters.Add(v4)
            Dim v5 As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
            v5.Value = AuthorizedViewRoles
            myCommand.Parameters.Add(v5)
            Dim v6 As New SqlParameter("@ModuleImgTitle", SqlDbType.NVarChar, 300)
            v6.Value = ModuleImgTitle
            myCommand.Parameters.Add(v6)
            Dim v7 As New SqlParameter("@ModuleImgBody", SqlDbType.NVarChar, 300)
            v7.Value = ModuleImgBody
            myCommand.Parameters.Add(v7)
            Dim v8 As New SqlParameter("@ModuleAlign", SqlDbType.Int, 4)
            v8.Value = ModuleAlign
            myCommand.Parameters.Add(v8)
            Dim v9 As New SqlParameter("@TitleVisible", SqlDbType.Bit, 1)
            ' CInt gives -1 or 0, and Math.Abs turns that into 1 for True or 0 for False.
            ' SingleItem below uses the same conversion.
            v9.Value = Math.Abs(CInt(TitleVisible))
            myCommand.Parameters.Add(v9)
            Dim v10 As New SqlParameter("@cssTitle", SqlDbType.NVarChar, 50)
            v10.Value = cssTitle
            myCommand.Parameters.Add(v10)
            Dim v11 As New SqlParameter("@cssBody", SqlDbType.NVarChar, 50)
            v11.Value = cssBody
            myCommand.Parameters.Add(v11)
            Dim v12 As New SqlParameter("@hrSep", SqlDbType.Int, 4)
            v12.Value = hrSep
            myCommand.Parameters.Add(v12)
            Dim v13 As New SqlParameter("@ModItemID", SqlDbType.Int, 4)
            v13.Value = ModItemID
            myCommand.Parameters.Add(v13)
            Dim v14 As New SqlParameter("@SingleItem", SqlDbType.Bit, 1)
            v14.Value = Math.Abs(CInt(SingleItem))
            myCommand.Parameters.Add(v14)
            Dim v15 As New SqlParameter("@ModuleWidth", SqlDbType.NVarChar, 4)
            v15.Value = ModuleWidth
            myCommand.Parameters.Add(v15)
            Dim v16 As New SqlParameter("@ModuleHeight", SqlDbType.NVarChar, 4)
            v16.Value = ModuleHeight
            myCommand.Parameters.Add(v16)
            Dim v17 As New SqlParameter("@Release", SqlDbType.Int, 4)
            v17.Value = Release
            myCommand.Parameters.Add(v17)
            Dim v18 As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            v18.Value = CreatedByUsersID
            myCommand.Parameters.Add(v18)
            Dim v19 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            v19.Value = CreatedDate
            myCommand.Parameters.Add(v19)
            Dim v20 As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Date.Today is today's date with a midnight time, so two saves on the same day send
            ' the same LastUpdated. The link methods use Now instead, which keeps the time of day.
            v20.Value = Date.Today
            myCommand.Parameters.Add(v20)
            Dim v21 As New SqlParameter("@Collapsible", SqlDbType.Int, 4)
            v21.Value = Collapsible
            myCommand.Parameters.Add(v21)
            Dim v22 As New SqlParameter("@Movable", SqlDbType.Int, 4)
            v22.Value = Movable
            myCommand.Parameters.Add(v22)
            Dim v23 As New SqlParameter("@WrapperSrc", SqlDbType.NVarChar, 400)
            v23.Value = WrapperSrc
            myCommand.Parameters.Add(v23)
            Dim v24 As New SqlParameter("@ModuleVAlign", SqlDbType.Int, 4)
            v24.Value = ModuleVAlign
            myCommand.Parameters.Add(v24)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' A DBNull output ends in the catch and a 0 return.
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends every column of a placed module by key. LastUpdated is again today's date rather than
    ''' a value from the caller. Returns False only on an exception.
    ''' </summary>
    Public Function UpdateModules( _
        ByVal IDModules As Integer, _
        ByVal FacesID As Integer, _
        ByVal ModuleDefID As Integer, _
        ByVal ModuleOrder As Integer, _
        ByVal PaneName As String, _
        ByVal ModuleTitle As String, _
        ByVal AuthorizedEditRoles As String, _
        ByVal CacheTime As Integer, _
        ByVal ShowMobile As Integer, _
        ByVal ModuleImage As String, _
        ByVal ElementID As Integer, _
        ByVal AuthorizedViewRoles As String, _
        ByVal ModuleImgTitle As String, _
        ByVal ModuleImgBody As String, _
        ByVal ModuleAlign As Integer, _
        ByVal TitleVisible As Boolean, _
        ByVal cssTitle As String, _
        ByVal cssBody As String, _
        ByVal hrSep As Integer, _
        ByVal ModItemID As Integer, _
        ByVal SingleItem As Boolean, _
        ByVal ModuleWidth As String, _
        ByVal ModuleHeight As String, _
        ByVal Release As Integer, _
        ByVal CreatedByUsersID As Integer, _
        ByVal CreatedDate As Date, _
        ByVal Collapsible As Integer, _
        ByVal Movable As Integer, _
        ByVal WrapperSrc As String, _
        ByVal ModuleVAlign As Integer) As Boolean

        Dim blnReturnVal As Boolean = True

        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@FacesID", SqlDbType.Int, 4)
            param1.Value = FacesID
            myCommand.Parameters.Add(param1)
            Dim param2 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
            param2.Value = ModuleDefID
            myCommand.Parameters.Add(param2)
            Dim param3 As New SqlParameter("@ModuleOrder", SqlDbType.Int, 4)
            param3.Value = ModuleOrder
            myCommand.Parameters.Add(param3)
            Dim param6 As New SqlParameter("@PaneName", SqlDbType.NVarChar, 50)
            param6.Value = PaneName
            myCommand.Parameters.Add(param6)
            Dim v1 As New SqlParameter("@ModuleTitle", SqlDbType.NVarChar, 256)
            v1.Value = ModuleTitle
            myCommand.Parameters.Add(v1)
            Dim param4 As New SqlParameter("@AuthorizedEditRoles", SqlDbType.NVarChar, 500)
            param4.Value = AuthorizedEditRoles
            myCommand.Parameters.Add(param4)
            Dim param5 As New SqlParameter("@CacheTime", SqlDbType.Int, 4)
            param5.Value = CacheTime
            myCommand.Parameters.Add(param5)
            Dim v2 As New SqlParameter("@ShowMobile", SqlDbType.Int, 4)
            v2.Value = ShowMobile
            myCommand.Parameters.Add(v2)
            Dim v3 As New SqlParameter("@ModuleImage", SqlDbType.NVarChar, 300)
            v3.Value = ModuleImage
            myCommand.Parameters.Add(v3)
            Dim v4 As New SqlParameter("@ElementID", SqlDbType.Int, 4)
            v4.Value = ElementID
            myCommand.Parameters.Add(v4)
            Dim v5 As New SqlParameter("@AuthorizedViewRoles", SqlDbType.NVarChar, 500)
            v5.Value = AuthorizedViewRoles
            myCommand.Parameters.Add(v5)
            Dim v6 As New SqlParameter("@ModuleImgTitle", SqlDbType.NVarChar, 300)
            v6.Value = ModuleImgTitle
            myCommand.Parameters.Add(v6)
            Dim v7 As New SqlParameter("@ModuleImgBody", SqlDbType.NVarChar, 300)
            v7.Value = ModuleImgBody
            myCommand.Parameters.Add(v7)
            Dim v8 As New SqlParameter("@ModuleAlign", SqlDbType.Int, 4)
            v8.Value = ModuleAlign
            myCommand.Parameters.Add(v8)
            Dim v9 As New SqlParameter("@TitleVisible", SqlDbType.Bit, 1)
            v9.Value = Math.Abs(CInt(TitleVisible))
            myCommand.Parameters.Add(v9)
            Dim v10 As New SqlParameter("@cssTitle", SqlDbType.NVarChar, 50)
            v10.Value = cssTitle
            myCommand.Parameters.Add(v10)
            Dim v11 As New SqlParameter("@cssBody", SqlDbType.NVarChar, 50)
            v11.Value = cssBody
            myCommand.Parameters.Add(v11)
            Dim v12 As New SqlParameter("@hrSep", SqlDbType.Int, 4)
            v12.Value = hrSep
            myCommand.Parameters.Add(v12)
            Dim v13 As New SqlParameter("@ModItemID", SqlDbType.Int, 4)
            v13.Value = ModItemID
            myCommand.Parameters.Add(v13)
            Dim v14 As New SqlParameter("@SingleItem", SqlDbType.Bit, 1)
            v14.Value = Math.Abs(CInt(SingleItem))
            myCommand.Parameters.Add(v14)
            Dim v15 As New SqlParameter("@ModuleWidth", SqlDbType.NVarChar, 4)
            v15.Value = ModuleWidth
            myCommand.Parameters.Add(v15)
            Dim v16 As New SqlParameter("@ModuleHeight", SqlDbType.NVarChar, 4)
            v16.Value = ModuleHeight
            myCommand.Parameters.Add(v16)
            Dim v17 As New SqlParameter("@Release", SqlDbType.Int, 4)
            v17.Value = Release
            myCommand.Parameters.Add(v17)
            Dim v18 As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            v18.Value = CreatedByUsersID
            myCommand.Parameters.Add(v18)
            Dim v19 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            v19.Value = CreatedDate
            myCommand.Parameters.Add(v19)
            Dim v20 As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Same midnight-of-today stamp as in AddModules.
            v20.Value = Date.Today
            myCommand.Parameters.Add(v20)
            Dim v21 As New SqlParameter("@Collapsible", SqlDbType.Int, 4)
            v21.Value = Collapsible
            myCommand.Parameters.Add(v21)
            Dim v22 As New SqlParameter("@Movable", SqlDbType.Int, 4)
            v22.Value = Movable
            myCommand.Parameters.Add(v22)
            Dim v23 As New SqlParameter("@WrapperSrc", SqlDbType.NVarChar, 400)
            v23.Value = WrapperSrc
            myCommand.Parameters.Add(v23)
            Dim v24 As New SqlParameter("@ModuleVAlign", SqlDbType.Int, 4)
            v24.Value = ModuleVAlign
            myCommand.Parameters.Add(v24)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try

        Return blnReturnVal
    End Function
    Public Function FlipModulesRelease(ByVal IDModules As Integer, Optional ByVal ForceValue As Integer = -1) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipModulesRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            Dim param1 As New SqlParameter("@ForceValue", SqlDbType.Int, 4)
            param1.Value = ForceValue
            myCommand.Parameters.Add(param1)
            Dim retParm As New SqlParameter("@Release", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    Public Function CopyModules(ByVal IDModules As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@New_IDModules", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reader over the modules for ConfigID, or Nothing on failure. The caller must close the
    ''' returned reader.
    ''' </summary>
    Public Function GetModulesSR(ByVal ConfigID As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param0.Value = ConfigID
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet source for GetModulesOBJ. On failure its blank table makes GetModulesOBJ return
    ''' Nothing.
    ''' </summary>
    Public Function GetModulesDS(ByVal ConfigID As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModules", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@ConfigID", SqlDbType.Int, 4)
            param0.Value = ConfigID
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Reader over one module by key, or Nothing on failure. The caller must close the reader.
    ''' </summary>
    Public Function GetSingleModules(ByVal IDModules As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModules", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModules", SqlDbType.Int, 4)
            param0.Value = IDModules
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reader for a definition key and a portal key. Both keys are required here, unlike the
    ''' optional portal filters elsewhere. Errors are not caught, and the caller must close the
    ''' reader.
    ''' </summary>
    Public Function GetElementsByModuleDefID(ByVal ModuleDefID As Integer, ByVal PortalID As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetElementsByModuleDefID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        param0.Value = ModuleDefID
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        param1.Value = PortalID
        myCommand.Parameters.Add(param1)
        myConnection.Open()
        Return ExecuteReaderOrClose(myCommand)
    End Function
    Public Function VerifyRequiredModule(ByVal requiredModule As Integer, ByVal ElementsID As Integer) As Boolean
        Dim thereader As SqlClient.SqlDataReader
        Dim retVal As Boolean = False
        ' -1 means no requirement, so no query is made.
        If requiredModule = -1 Then
            retVal = True
        Else
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("lgk_IsModuleDefExist", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim param0 As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
                param0.Value = requiredModule
                myCommand.Parameters.Add(param0)
                Dim param2 As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                param2.Value = ElementsID
                myCommand.Parameters.Add(param2)
                Dim retParm As New SqlParameter("@DoesExist", SqlDbType.Bit, 1)
                retParm.Direction = ParameterDirection.Output
                myCommand.Parameters.Add(retParm)
                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
                ' A SQL bit arrives as a Boolean, so CBool only unwraps it. A DBNull value throws
                ' InvalidCastException instead.
                retVal = CBool(retParm.Value)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else : ExceptionManager.Publish(ex)
                End If
            Finally
                thereader = Nothing
            End Try
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Resolves the definition derived from MasterDefID within a portal. Returns -1, not 0, when
    ''' the output is null. Errors reach the caller.
    ''' </summary>
    Public Function GetModuleDefIDByMasterDefID(ByVal MasterDefID As Integer, ByVal PortalID As Integer) As Integer
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetModuleDefIDByMasterDefID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@MasterDefID", SqlDbType.Int, 4)
        param0.Value = MasterDefID
        myCommand.Parameters.Add(param0)
        Dim param1 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
        param1.Value = PortalID
        myCommand.Parameters.Add(param1)
        Dim retParm As New SqlParameter("@ModuleDefID", SqlDbType.Int, 4)
        retParm.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(retParm)
        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
        If retParm.Value IsNot Nothing And retParm.Value IsNot DBNull.Value Then
            Return CType(retParm.Value, Integer)
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Builds a pass-through query listing the definitions whose PortalID is -1, each as a combo
    ''' item. DbComboText is the FriendlyName prefixed by its release state, DbComboValue is the
    ''' key, and rows are ordered by name. NumberofRecs above zero adds a TOP clause, ConfigID above
    ''' -1 adds a configuration filter, and a non-empty Partial adds a prefix match. There is no Try
    ''' block.
    ''' </summary>
    Public Function GetAllDefinitions(Optional ByVal NumberofRecs As Integer = 0, Optional ByVal [Partial] As String = "", Optional ByVal ConfigID As Integer = -1) As DataSet
        Dim sqlQuery As String = ""
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlDataAdapter("SQLPassThrough", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim param0 As New SqlParameter("@Query", SqlDbType.NText)
        Dim topClause As String = ""
        ' NumberofRecs 10 gives "TOP 10 ". A value of 0 or less leaves the clause empty, so all
        ' matching rows come back.
        If NumberofRecs > 0 Then topClause = "TOP " & NumberofRecs & " "
        ' Release 0 shows as "(OFF) ", 1 as "(ON) " and any other value as "(OVR) ". A definition
        ' named News with Release 1 therefore shows as "(ON) News".
        sqlQuery = "SELECT " & topClause & "CASE ModuleDef.Release WHEN 0 THEN '(OFF) ' WHEN 1 THEN '(ON) ' ELSE '(OVR) ' END + ModuleDef.FriendlyName AS DbComboText, ModuleDef.IDModuleDef AS DbComboValue FROM ModuleDef "
        ' The clause always ends with "AND ", which the branches below either extend or strip.
        sqlQuery = sqlQuery & "WHERE (ModuleDef.PortalID = -1) AND "
        If ConfigID > -1 Then
            ' ConfigID 5 appends "(ModuleDef.ConfigID = 5) AND ". The default of -1, or any lower
            ' value, adds nothing.
            sqlQuery = sqlQuery & "(ModuleDef.ConfigID = " & ConfigID & ") AND "
        End If
        If [Partial].Length <> 0 Then
            ' The prefix is embedded in the text with each single quote doubled, so O'B becomes
            ' N'O''B%' and matches names beginning with O'B. The N prefix marks the literal as
            ' Unicode.
            sqlQuery = sqlQuery & "(ModuleDef.FriendlyName LIKE N'" & [Partial].Replace("'", "''") & "%') "
        Else
            ' With no prefix, the trailing four characters "AND " are cut off.
            ' "...(ModuleDef.PortalID = -1) AND " becomes "...(ModuleDef.PortalID = -1) ", and the
            ' ORDER BY follows it.
            sqlQuery = Left(sqlQuery, sqlQuery.Length - 4)
        End If
        sqlQuery = sqlQuery & " ORDER BY ModuleDef.FriendlyName"

        ' The whole query travels as a single NText parameter to the SQLPassThrough procedure.
        param0.Value = sqlQuery
        myCommand.SelectCommand.Parameters.Add(param0)
        Dim myDataSet As New DataSet()
        myCommand.Fill(myDataSet)
        myConnection.Close()
        Return myDataSet
    End Function

    ''' <summary>
    ''' Reads one title value from any table, given the table text, title column, key column and
    ''' key. When fldPortal is supplied, it also reads that column into retPortalID. Returns "" when
    ''' any of the three names is empty or the key is 0, and returns "" with retPortalID -1 when no
    ''' row matches. Example: fldTitle Title, FromField News, fldID NewsID, TheID 7 and no portal
    ''' field produce SELECT Title FROM News WHERE NewsID = 7.
    ''' </summary>
    Public Function ReadModuleTitle(ByVal FromField As String, ByVal fldTitle As String, ByVal fldID As String, ByVal TheID As Integer, Optional ByVal fldPortal As String = "", Optional ByRef retPortalID As Integer = -1) As String
        Dim retVal As String = ""
        ' VB treats a Nothing string as equal to "", so a Nothing name fails this guard the same
        ' way an empty one does. And evaluates all four comparisons, none of which can throw.
        If (TheID <> 0) And (fldTitle <> "") And (fldID <> "") And (FromField <> "") Then
            Dim thereader As SqlClient.SqlDataReader = Nothing
            Try
                Dim myConnection As New SqlConnection(ConnectionString)
                Dim myCommand As New SqlCommand("SQLPassThrough", myConnection)
                myCommand.CommandType = CommandType.StoredProcedure
                Dim sqlParam As New SqlParameter("@Query", SqlDbType.NText)
                ' The column and table names are concatenated into the query text as given. TheID
                ' is appended through its string conversion.
                If fldPortal.Length = 0 Then
                    sqlParam.Value = "SELECT " & fldTitle & " FROM " & FromField & " WHERE " & fldID & " = " & TheID
                Else
                    sqlParam.Value = "SELECT " & fldTitle & ", " & fldPortal & " FROM " & FromField & " WHERE " & fldID & " = " & TheID
                End If
                myCommand.Parameters.Add(sqlParam)
                myConnection.Open()
                thereader = ExecuteReaderOrClose(myCommand)
                ' Only the first row counts. Column 0 holds the title, and column 1 holds the
                ' portal when one was requested.
                If thereader.Read Then
                    If fldPortal.Length <> 0 Then
                        ' CInt of a DBNull portal throws and goes to the catch, which leaves
                        ' retPortalID holding whatever it held before this point.
                        retPortalID = CInt(thereader(1))
                    Else
                        retPortalID = -1
                    End If
                    ' CStr of a DBNull title throws InvalidCastException, and the catch then
                    ' leaves retVal as "".
                    retVal = CStr(thereader(0))
                Else
                    retPortalID = -1
                    retVal = ""
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else : ExceptionManager.Publish(ex)
                End If

            Finally
                ' Closed on both the success path and the error path. When the guard above failed,
                ' no reader exists.
                If thereader IsNot Nothing Then thereader.Close()
            End Try
        Else
            retVal = ""
        End If

        Return retVal
    End Function


#Region "Module Link"

    ''' <summary>
    ''' Deletes one module link by key. Returns False only when an exception is caught.
    ''' </summary>
    Public Function DeleteModuleLink(ByVal IDModuleLink As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Same counting as the other SaveAll methods. Returns -1 for Nothing, otherwise the number of
    ''' SaveModuleLink calls that returned a key above zero. An item that fails still lets the
    ''' remaining items be tried.
    ''' </summary>
    Public Function SaveAllModuleLink(ByRef objModuleLink() As Transport.ModuleLink) As Integer
        If objModuleLink Is Nothing Then
            Return -1
        End If
        Dim objModuleLinkItem As Transport.ModuleLink
        Dim rtn As Integer = 0
        Try
            For Each objModuleLinkItem In objModuleLink
                If SaveModuleLink(objModuleLinkItem) > 0 Then
                    rtn += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Maps the first row of lgk_GetSingleModuleLink onto a new Transport.ModuleLink, or returns
    ''' Nothing when there is no row. A DBNull column raises in CType, and the object filled so far
    ''' is returned.
    ''' </summary>
    Public Function GetSingleModuleLinkOBJ(ByVal IDModuleLink As Integer) As Transport.ModuleLink
        Dim objModuleLink As Transport.ModuleLink = Nothing
        Dim GetSingleModuleLinkReader As SqlDataReader = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            GetSingleModuleLinkReader = ExecuteReaderOrClose(myCommand)
            If GetSingleModuleLinkReader IsNot Nothing Then
                If GetSingleModuleLinkReader.Read Then
                    objModuleLink = New Transport.ModuleLink
                    objModuleLink.IDModuleLink = CType(GetSingleModuleLinkReader("IDModuleLink"), Integer)
                    objModuleLink.ModulesID = CType(GetSingleModuleLinkReader("ModulesID"), Integer)
                    objModuleLink.TreeItemID = CType(GetSingleModuleLinkReader("TreeItemID"), Integer)
                    objModuleLink.AltTitle = CType(GetSingleModuleLinkReader("AltTitle"), String)
                    objModuleLink.Sort = CType(GetSingleModuleLinkReader("Sort"), Integer)
                    objModuleLink.Release = CType(GetSingleModuleLinkReader("Release"), Integer)
                    objModuleLink.LastUpdated = CType(GetSingleModuleLinkReader("LastUpdated"), Date)
                    objModuleLink.ModuleListID = CType(GetSingleModuleLinkReader("ModuleListID"), Integer)
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        Finally
            If GetSingleModuleLinkReader IsNot Nothing Then GetSingleModuleLinkReader.Close()
        End Try
        Return objModuleLink
    End Function
    ''' <summary>
    ''' DataSet twin of the single-link reader, with the blank-table fallback on error.
    ''' </summary>
    Public Function GetSingleModuleLinkDS(ByVal IDModuleLink As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleModuleLink", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Adds or updates by IDModuleLink. A key of zero or less inserts and writes the new key back,
    ''' and a positive key updates. LastUpdated is not passed from the object, because AddModuleLink
    ''' and UpdateModuleLink both stamp Now themselves.
    ''' </summary>
    Public Function SaveModuleLink(ByRef objModuleLink As Transport.ModuleLink) As Integer
        Dim rtn As Integer = 0
        If objModuleLink Is Nothing Then
            Return rtn
        End If
        Try
            If objModuleLink.IDModuleLink <= 0 Then
                rtn = AddModuleLink( _
                    objModuleLink.ModulesID, _
                    objModuleLink.TreeItemID, _
                    objModuleLink.AltTitle, _
                    objModuleLink.Sort, _
                    objModuleLink.Release, _
                    objModuleLink.ModuleListID)
                ' A failed insert writes 0 back, so the object stays marked as new.
                objModuleLink.IDModuleLink = rtn
            Else
                If UpdateModuleLink( _
                    objModuleLink.IDModuleLink, _
                    objModuleLink.ModulesID, _
                    objModuleLink.TreeItemID, _
                    objModuleLink.AltTitle, _
                    objModuleLink.Sort, _
                    objModuleLink.Release, _
                    objModuleLink.ModuleListID) Then
                    rtn = objModuleLink.IDModuleLink
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            rtn = 0
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Maps every row of GetModuleLinkDS, which takes no filter, so the array holds all links.
    ''' Returns Nothing when there are no rows or when any failure occurs.
    ''' </summary>
    Public Function GetModuleLinkOBJ() As Transport.ModuleLink()
        Try
            Dim ModuleLinkDS As DataSet = GetModuleLinkDS()
            Dim ModuleLinkDV As DataView = New DataView(ModuleLinkDS.Tables(0))

            If ModuleLinkDV.Count > 0 Then
                Dim rtnModuleLinkArray(ModuleLinkDV.Count - 1) As Transport.ModuleLink

                Dim ModuleLinkDRV As DataRowView
                Dim i As Integer = 0
                For Each ModuleLinkDRV In ModuleLinkDV
                    ' Positional constructor with LastUpdated as the seventh argument, between
                    ' Release and ModuleListID.
                    rtnModuleLinkArray(i) = New Transport.ModuleLink(CType(ModuleLinkDRV("IDModuleLink"), Integer), _
                    CType(ModuleLinkDRV("ModulesID"), Integer), _
                    CType(ModuleLinkDRV("TreeItemID"), Integer), _
                    CType(ModuleLinkDRV("AltTitle"), String), _
                    CType(ModuleLinkDRV("Sort"), Integer), _
                    CType(ModuleLinkDRV("Release"), Integer), _
                    CType(ModuleLinkDRV("LastUpdated"), Date), _
                    CType(ModuleLinkDRV("ModuleListID"), Integer))
                    i = i + 1
                Next
                Return rtnModuleLinkArray
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    Public Function AddModuleLink( _
            ByVal ModulesID As Integer, _
            ByVal TreeItemID As Integer, _
            ByVal AltTitle As String, _
            ByVal Sort As Integer, _
            ByVal Release As Integer, _
            ByVal ModuleListID As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)

            Dim param1 As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
            param1.Value = ModulesID
            myCommand.Parameters.Add(param1)

            Dim param2 As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
            param2.Value = TreeItemID
            myCommand.Parameters.Add(param2)

            Dim param3 As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 256)
            param3.Value = AltTitle
            myCommand.Parameters.Add(param3)

            Dim param4 As New SqlParameter("@Sort", SqlDbType.Int, 4)
            param4.Value = Sort
            myCommand.Parameters.Add(param4)

            Dim param5 As New SqlParameter("@Release", SqlDbType.Int, 4)
            param5.Value = Release
            myCommand.Parameters.Add(param5)

            Dim param6 As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Now keeps both date and time, so a link's LastUpdated records the moment of the
            ' save, unlike the date-only stamp used for modules.
            param6.Value = Now
            myCommand.Parameters.Add(param6)

            Dim param7 As New SqlParameter("@ModuleListID", SqlDbType.Int, 4)
            param7.Value = ModuleListID
            myCommand.Parameters.Add(param7)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' A DBNull output causes InvalidCastException and a 0 return through the catch.
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends every column of a link by key, stamping LastUpdated with Now. Returns False only on an
    ''' exception, not when the key matches no row.
    ''' </summary>
    Public Function UpdateModuleLink( _
            ByVal IDModuleLink As Integer, _
            ByVal ModulesID As Integer, _
            ByVal TreeItemID As Integer, _
            ByVal AltTitle As String, _
            ByVal Sort As Integer, _
            ByVal Release As Integer, _
            ByVal ModuleListID As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)

            Dim param1 As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
            param1.Value = ModulesID
            myCommand.Parameters.Add(param1)

            Dim param2 As New SqlParameter("@TreeItemID", SqlDbType.Int, 4)
            param2.Value = TreeItemID
            myCommand.Parameters.Add(param2)

            Dim param3 As New SqlParameter("@AltTitle", SqlDbType.NVarChar, 256)
            param3.Value = AltTitle
            myCommand.Parameters.Add(param3)

            Dim param4 As New SqlParameter("@Sort", SqlDbType.Int, 4)
            param4.Value = Sort
            myCommand.Parameters.Add(param4)

            Dim param5 As New SqlParameter("@Release", SqlDbType.Int, 4)
            param5.Value = Release
            myCommand.Parameters.Add(param5)

            Dim param6 As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            param6.Value = Now
            myCommand.Parameters.Add(param6)

            Dim param7 As New SqlParameter("@ModuleListID", SqlDbType.Int, 4)
            param7.Value = ModuleListID
            myCommand.Parameters.Add(param7)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try

        Return blnReturnVal
    End Function
    Public Function FlipModuleLinkRelease(ByVal IDModuleLink As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipModuleLinkRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)

            Dim retParm As New SqlParameter("@Release", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    Public Function CopyModuleLink(ByVal IDModuleLink As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)

            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@New_IDModuleLink", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reader over all links, with no parameters. Returns Nothing on failure; otherwise the caller
    ''' must close the reader.
    ''' </summary>
    Public Function GetModuleLinkSR() As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet over all links that feeds GetModuleLinkOBJ. On failure its blank table makes that
    ''' method return Nothing.
    ''' </summary>
    Public Function GetModuleLinkDS() As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModuleLink", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Reader over a single link by key, or Nothing on failure.
    ''' </summary>
    Public Function GetSingleModuleLink(ByVal IDModuleLink As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleLink", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleLink", SqlDbType.Int, 4)
            param0.Value = IDModuleLink
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

#End Region

#Region "Module List"

    ''' <summary>
    ''' Deletes one list by key. Returns False only on an exception.
    ''' </summary>
    Public Function DeleteModuleList(ByVal IDModuleList As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Same SaveAll rule as the other entities. Returns -1 for Nothing, otherwise the number of
    ''' SaveModuleList results above zero.
    ''' </summary>
    Public Function SaveAllModuleList(ByRef objModuleList() As Transport.ModuleList) As Integer
        If objModuleList Is Nothing Then
            Return -1
        End If
        Dim objModuleListItem As Transport.ModuleList
        Dim rtn As Integer = 0
        Try
            For Each objModuleListItem In objModuleList
                If SaveModuleList(objModuleListItem) > 0 Then
                    rtn += 1
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Builds a Transport.ModuleList from the first row, or returns Nothing when there is no row. A
    ''' DBNull column raises in CType, and the object filled so far is still returned.
    ''' </summary>
    Public Function GetSingleModuleListOBJ(ByVal IDModuleList As Integer) As Transport.ModuleList
        Dim objModuleList As Transport.ModuleList = Nothing
        Dim GetSingleModuleListReader As SqlDataReader = Nothing
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            GetSingleModuleListReader = ExecuteReaderOrClose(myCommand)
            If GetSingleModuleListReader IsNot Nothing Then
                If GetSingleModuleListReader.Read Then
                    objModuleList = New Transport.ModuleList
                    objModuleList.IDModuleList = CType(GetSingleModuleListReader("IDModuleList"), Integer)
                    objModuleList.CreatedByUsersID = CType(GetSingleModuleListReader("CreatedByUsersID"), Integer)
                    objModuleList.CreatedDate = CType(GetSingleModuleListReader("CreatedDate"), Date)
                    objModuleList.Title = CType(GetSingleModuleListReader("Title"), String)
                    objModuleList.PortalID = CType(GetSingleModuleListReader("PortalID"), Integer)
                    objModuleList.Filter = CType(GetSingleModuleListReader("Filter"), Integer)
                    objModuleList.numElements = CType(GetSingleModuleListReader("numElements"), Integer)
                    objModuleList.ListType = CType(GetSingleModuleListReader("ListType"), Integer)
                    ' ShowPaging is the only Boolean column of a list. The add and update methods
                    ' send it back as 1 or 0.
                    objModuleList.ShowPaging = CType(GetSingleModuleListReader("ShowPaging"), Boolean)
                    objModuleList.KeyValue = CType(GetSingleModuleListReader("KeyValue"), String)
                    objModuleList.StartItemID = CType(GetSingleModuleListReader("StartItemID"), Integer)
                    objModuleList.ListTypeID = CType(GetSingleModuleListReader("ListTypeID"), Integer)
                    objModuleList.ListFocus = CType(GetSingleModuleListReader("ListFocus"), Integer)
                    objModuleList.iName = CType(GetSingleModuleListReader("iName"), String)
                    objModuleList.igFilter = CType(GetSingleModuleListReader("igFilter"), Integer)
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
        Finally
            If GetSingleModuleListReader IsNot Nothing Then GetSingleModuleListReader.Close()
        End Try
        Return objModuleList
    End Function
    ''' <summary>
    ''' DataSet twin of the single-list reader, with the blank-table fallback on error.
    ''' </summary>
    Public Function GetSingleModuleListDS(ByVal IDModuleList As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleModuleList", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' A key of zero or less inserts through AddModuleList and writes the key back, and a positive
    ''' key updates through UpdateModuleList. All fields, including CreatedByUsersID and
    ''' CreatedDate, are passed on both paths. Returns the key on success and 0 otherwise.
    ''' </summary>
    Public Function SaveModuleList(ByRef objModuleList As Transport.ModuleList) As Integer
        Dim rtn As Integer = 0
        If objModuleList Is Nothing Then
            Return rtn
        End If
        Try
            If objModuleList.IDModuleList <= 0 Then
                rtn = AddModuleList(objModuleList.CreatedByUsersID, _
                    objModuleList.CreatedDate, _
                    objModuleList.Title, _
                    objModuleList.PortalID, _
                    objModuleList.Filter, _
                    objModuleList.numElements, _
                    objModuleList.ListType, _
                    objModuleList.ShowPaging, _
                    objModuleList.KeyValue, _
                    objModuleList.StartItemID, _
                    objModuleList.ListTypeID, _
                    objModuleList.ListFocus, _
                    objModuleList.iName, _
                    objModuleList.igFilter)

                ' A failed insert writes 0 back, so the object stays marked as new.
                objModuleList.IDModuleList = rtn
            Else
                If UpdateModuleList(objModuleList.IDModuleList, _
                    objModuleList.CreatedByUsersID, _
                    objModuleList.CreatedDate, _
                    objModuleList.Title, _
                    objModuleList.PortalID, _
                    objModuleList.Filter, _
                    objModuleList.numElements, _
                    objModuleList.ListType, _
                    objModuleList.ShowPaging, _
                    objModuleList.KeyValue, _
                    objModuleList.StartItemID, _
                    objModuleList.ListTypeID, _
                    objModuleList.ListFocus, _
                    objModuleList.iName, _
                    objModuleList.igFilter) Then

                    rtn = objModuleList.IDModuleList
                End If
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            rtn = 0
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Lists for PortalID, defaulting to -1, loaded through GetModuleListDS and mapped with the
    ''' full constructor. Returns Nothing when there are no rows or on any error.
    ''' </summary>
    Public Function GetModuleListOBJ(Optional ByVal PortalID As Integer = -1) As Transport.ModuleList()
        Try
            Dim ModuleListDS As DataSet = GetModuleListDS(PortalID)
            Dim ModuleListDV As DataView = New DataView(ModuleListDS.Tables(0))

            If ModuleListDV.Count > 0 Then
                Dim rtnModuleListArray(ModuleListDV.Count - 1) As Transport.ModuleList

                Dim ModuleListDRV As DataRowView
                Dim i As Integer = 0
                For Each ModuleListDRV In ModuleListDV
                    rtnModuleListArray(i) = New Transport.ModuleList(CType(ModuleListDRV("IDModuleList"), Integer), _
                    CType(ModuleListDRV("CreatedByUsersID"), Integer), _
                    CType(ModuleListDRV("CreatedDate"), Date), _
                    CType(ModuleListDRV("Title"), String), _
                    CType(ModuleListDRV("PortalID"), Integer), _
                    CType(ModuleListDRV("Filter"), Integer), _
                    CType(ModuleListDRV("numElements"), Integer), _
                    CType(ModuleListDRV("ListType"), Integer), _
                    CType(ModuleListDRV("ShowPaging"), Boolean), _
                    CType(ModuleListDRV("KeyValue"), String), _
                    CType(ModuleListDRV("StartItemID"), Integer), _
                    CType(ModuleListDRV("ListTypeID"), Integer), _
                    CType(ModuleListDRV("ListFocus"), Integer), _
                    CType(ModuleListDRV("iName"), String), _
                    CType(ModuleListDRV("igFilter"), Integer))
                    i = i + 1
                Next
                Return rtnModuleListArray
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    Public Function AddModuleList( _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal Title As String, _
            ByVal PortalID As Integer, _
            ByVal Filter As Integer, _
            ByVal numElements As Integer, _
            ByVal ListType As Integer, _
            ByVal ShowPaging As Boolean, _
            ByVal KeyValue As String, _
            ByVal StartItemID As Integer, _
            ByVal ListTypeID As Integer, _
            ByVal ListFocus As Integer, _
            ByVal iName As String, _
            ByVal igFilter As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)

            Dim param10 As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            param10.Value = CreatedByUsersID
            myCommand.Parameters.Add(param10)

            Dim param20 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            param20.Value = CreatedDate
            myCommand.Parameters.Add(param20)

            Dim v1 As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            v1.Value = Title
            myCommand.Parameters.Add(v1)

            Dim v2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            v2.Value = PortalID
            myCommand.Parameters.Add(v2)

            Dim v3 As New SqlParameter("@Filter", SqlDbType.Int, 4)
            v3.Value = Filter
            myCommand.Parameters.Add(v3)

            Dim v4 As New SqlParameter("@numElements", SqlDbType.Int, 4)
            v4.Value = numElements
            myCommand.Parameters.Add(v4)

            Dim v5 As New SqlParameter("@ListType", SqlDbType.Int, 4)
            v5.Value = ListType
            myCommand.Parameters.Add(v5)

            Dim v6 As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
            ' Same Boolean conversion as elsewhere: True sends 1 and False sends 0.
            v6.Value = Math.Abs(CInt(ShowPaging))
            myCommand.Parameters.Add(v6)

            Dim v7 As New SqlParameter("@KeyValue", SqlDbType.NVarChar, 50)
            v7.Value = KeyValue
            myCommand.Parameters.Add(v7)

            Dim v8 As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
            v8.Value = StartItemID
            myCommand.Parameters.Add(v8)

            Dim v9 As New SqlParameter("@ListTypeID", SqlDbType.Int, 4)
            v9.Value = ListTypeID
            myCommand.Parameters.Add(v9)

            Dim v10 As New SqlParameter("@ListFocus", SqlDbType.Int, 4)
            v10.Value = ListFocus
            myCommand.Parameters.Add(v10)

            Dim v11 As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            v11.Value = iName
            myCommand.Parameters.Add(v11)

            Dim v12 As New SqlParameter("@igFilter", SqlDbType.Int, 4)
            v12.Value = igFilter
            myCommand.Parameters.Add(v12)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends every column of a list by key. Unlike the module and link methods, it adds no time
    ''' stamp, so CreatedDate is the only date sent. Returns False only on an exception.
    ''' </summary>
    Public Function UpdateModuleList(ByVal IDModuleList As Integer, _
            ByVal CreatedByUsersID As Integer, _
            ByVal CreatedDate As Date, _
            ByVal Title As String, _
            ByVal PortalID As Integer, _
            ByVal Filter As Integer, _
            ByVal numElements As Integer, _
            ByVal ListType As Integer, _
            ByVal ShowPaging As Boolean, _
            ByVal KeyValue As String, _
            ByVal StartItemID As Integer, _
            ByVal ListTypeID As Integer, _
            ByVal ListFocus As Integer, _
            ByVal iName As String, _
            ByVal igFilter As Integer) As Boolean
        Dim blnReturnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.Parameters.Add(param0)

            Dim param10 As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            param10.Value = CreatedByUsersID
            myCommand.Parameters.Add(param10)

            Dim param20 As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            param20.Value = CreatedDate
            myCommand.Parameters.Add(param20)

            Dim v1 As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            v1.Value = Title
            myCommand.Parameters.Add(v1)

            Dim v2 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            v2.Value = PortalID
            myCommand.Parameters.Add(v2)

            Dim v3 As New SqlParameter("@Filter", SqlDbType.Int, 4)
            v3.Value = Filter
            myCommand.Parameters.Add(v3)

            Dim v4 As New SqlParameter("@numElements", SqlDbType.Int, 4)
            v4.Value = numElements
            myCommand.Parameters.Add(v4)

            Dim v5 As New SqlParameter("@ListType", SqlDbType.Int, 4)
            v5.Value = ListType
            myCommand.Parameters.Add(v5)

            Dim v6 As New SqlParameter("@ShowPaging", SqlDbType.Bit, 1)
            v6.Value = Math.Abs(CInt(ShowPaging))
            myCommand.Parameters.Add(v6)

            Dim v7 As New SqlParameter("@KeyValue", SqlDbType.NVarChar, 50)
            v7.Value = KeyValue
            myCommand.Parameters.Add(v7)

            Dim v8 As New SqlParameter("@StartItemID", SqlDbType.Int, 4)
            v8.Value = StartItemID
            myCommand.Parameters.Add(v8)

            Dim v9 As New SqlParameter("@ListTypeID", SqlDbType.Int, 4)
            v9.Value = ListTypeID
            myCommand.Parameters.Add(v9)

            Dim v10 As New SqlParameter("@ListFocus", SqlDbType.Int, 4)
            v10.Value = ListFocus
            myCommand.Parameters.Add(v10)

            Dim v11 As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            v11.Value = iName
            myCommand.Parameters.Add(v11)

            Dim v12 As New SqlParameter("@igFilter", SqlDbType.Int, 4)
            v12.Value = igFilter
            myCommand.Parameters.Add(v12)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            blnReturnVal = False
        End Try
        Return blnReturnVal
    End Function
    Public Function CopyModuleList(ByVal IDModuleList As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.Parameters.Add(param0)
            'add output parameter to return the newly added key Identity value
            Dim retParm As New SqlParameter("@New_IDModuleList", SqlDbType.Int, 4)
            retParm.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(retParm)
            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
            Return CType(retParm.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reader of the lists for a portal, with PortalID defaulting to -1. Returns Nothing on
    ''' failure, and the caller must close the reader.
    ''' </summary>
    Public Function GetModuleListSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param0.Value = PortalID
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSet source for GetModuleListOBJ. On failure its blank table leads that method to return
    ''' Nothing.
    ''' </summary>
    Public Function GetModuleListDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetModuleList", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            param0.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(param0)
            Dim myDataSet As New DataSet()
            myCommand.Fill(myDataSet)
            myConnection.Close()
            Return myDataSet
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Dim dsBlank As New DataSet
            dsBlank.Tables.Add(New DataTable("blank"))
            Return dsBlank
        End Try
    End Function
    ''' <summary>
    ''' Reader over one list by key, or Nothing on failure.
    ''' </summary>
    Public Function GetSingleModuleList(ByVal IDModuleList As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleModuleList", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim param0 As New SqlParameter("@IDModuleList", SqlDbType.Int, 4)
            param0.Value = IDModuleList
            myCommand.Parameters.Add(param0)
            myConnection.Open()
            Return ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else : ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function

#End Region

End Class
End Namespace
