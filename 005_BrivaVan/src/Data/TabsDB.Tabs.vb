' Wraps the tab stored procedures of a SQL Server database in one part of a partial data-access
' class. Each method that talks to the database builds a SqlCommand or SqlDataAdapter on its own
' new SqlConnection from the inherited connection string, binds typed parameters by name, runs one
' procedure and turns the outcome into a return value. Reads come in three shapes over the same
' procedures: open data readers, filled DataSets, and Transport.Tab objects, with GetTabOBJ
' layered on GetTabDS. Writes go through SaveTab, which picks AddTab or UpdateTab by ID, and
' SaveAllTab loops SaveTab over an array. Apart from FlipTabsVisible, every method catches errors,
' sends them to RaiseError or ExceptionManager.Publish depending on ThrowErrors, and then returns
' a sentinel such as 0, False, Nothing or a DataSet holding one empty table named "blank".
#Const Trace = False
Option Strict On
Option Explicit On 
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports BrivaVan.Transport
Imports beldaVan.Data


Namespace Data
Partial Public Class TabsDB
    Inherits beldaVan.Data.Base

    'FlipTabsVisible(ByVal TabID as Integer) as Integer

    Function FlipTabsVisible(ByVal TabID As Integer) As Integer
        ' This method has no Catch block, so any database or cast error reaches the caller whatever
        ' ThrowErrors is set to.
        Dim myCommand As SqlCommand
        ' A new connection is created on every call and nothing is held between calls, so the
        ' method needs no setup beyond the inherited connection string.
        Dim myConn As New SqlConnection(mConnection)
        myCommand = New SqlCommand("lgk_FlipTabsVisible", myConn)
        myCommand.CommandType = CommandType.StoredProcedure
        Dim paramTabid As SqlParameter = New SqlParameter("@TabID", SqlDbType.Int, 4)
        paramTabid.Value = TabID
        myCommand.Parameters.Add(paramTabid)
        ' @Visible is output only, so no value is sent for it; the procedure fills it and that
        ' value becomes the method's result.
        Dim paramVisNew As SqlParameter = New SqlParameter("@Visible", SqlDbType.Int, 4)
        paramVisNew.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(paramVisNew)
        ' The connection is opened here, before the command is handed to the inherited helper,
        ' rather than inside it.
        myConn.Open()
        ExecuteNonQueryAndClose(myCommand)

        ' The output value is only populated once the command has finished, so it must be read
        ' after ExecuteNonQueryAndClose. If the procedure leaves it unset, it holds DBNull and
        ' CType to Integer throws.
        Return CType(paramVisNew.Value, Integer)
    End Function
    '*****************************************************************************************
    'Procedure:     DeleteTab()
    'Description:   This does an update to set the record with the passed IDTab to Active = 0 (making it disappear from the rest of the world).
    '*****************************************************************************************

    Public Function DeleteTab(ByVal IDTab As Integer) As Boolean
        ' The flag is cleared only in the Catch block, so True means no exception was raised, not
        ' that a row was found or changed.
        Dim blnReturn As Boolean = True 'default to true
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            ' The procedure receives only the ID; which columns change and whether any row matches
            ' is left to it.
            myCommand = New SqlCommand("lgk_DeleteTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.Parameters.Add(paramIDTab)
            'run query
            myConn.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            ' When ThrowErrors is set, RaiseError is called; if it returns rather than throws,
            ' execution still reaches the next line and False is returned.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Each element is a reference to a Tab, so the IDs SaveTab writes back on insert end up on the
    ''' objects held in the caller's array. An array of three new tabs where two inserts succeed
    ''' returns 2 and leaves those two with their new IDs.
    ''' </summary>
    Public Function SaveAllTab(ByRef objTab() As Transport.Tab) As Integer
        ' A missing array returns -1, so callers can tell it apart from an array where nothing was
        ' saved, which returns 0.
        If objTab Is Nothing Then Return -1
        Dim This As Transport.Tab
        Dim i As Integer = 0
        Try
            ' start looping and adding rows...
            For Each This In objTab
                ' Only a positive result from SaveTab is counted; a Nothing element or a failed
                ' add or update gives 0 and is skipped without stopping the loop.
                If SaveTab(This) > 0 Then
                    i += 1
                End If
            Next
        Catch ex As Exception
            ' An exception reaching this handler ends the loop early, so elements after the
            ' failing one are not saved and the count returned covers only those before it.
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return i
    End Function

    'GetSingleTabOBJ(Byval IDTab as Integer) as Transport.Tab
    '*****************************************************************************************
    'Procedure:     GetSingleTabOBJ()
    'Description:   The object returns a record corresponding to the passed IDTab from the database
    '*****************************************************************************************

    Public Function GetSingleTabOBJ(ByVal IDTab As Integer) As Transport.Tab
        ' Left as Nothing when the procedure returns no row, so a missing ID and a failed read
        ' both give Nothing to the caller.
        Dim objReturn As Transport.Tab
        Try
            Dim myConn As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSingleTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.Parameters.Add(paramIDTab)
            'run query

            myConn.Open()
            ' CommandBehavior.CloseConnection ties the connection to the reader, so closing the
            ' reader in the Finally block also closes the connection.
            Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Try
            ' Only the first row is read; any further rows the procedure returns are ignored.
            If dr IsNot Nothing AndAlso dr.Read() Then
                ' should only return 1.....so let's create an object
                objReturn = New Transport.Tab
                ' Each column is cast with CType, so a NULL in any of these columns throws
                ' InvalidCastException; that is caught below and the whole result becomes Nothing,
                ' not a partly filled object.
                objReturn.IDTab = CType(dr("IDTab"), Integer)
                objReturn.TabOrder = CType(dr("TabOrder"), Integer)

                objReturn.PortalID = CType(dr("PortalID"), Integer)
                objReturn.TabName = CType(dr("TabName"), String)
                objReturn.MobileTabName = CType(dr("MobileTabName"), String)
                objReturn.AuthorizedRoles = CType(dr("AuthorizedRoles"), String)
                objReturn.ShowMobile = CType(dr("ShowMobile"), Boolean)
                objReturn.TabImgOff = CType(dr("TabImgOff"), String)
                objReturn.TabImgOn = CType(dr("TabImgOn"), String)
                objReturn.Release = CType(dr("Release"), Integer)
                objReturn.TypeType = CType(dr("TypeType"), Integer)
                objReturn.MaxItems = CType(dr("MaxItems"), Integer)
                ' LastUpdated is read back from the row here, but AddTab and UpdateTab never take
                ' it from the caller; they always send the current time.
                objReturn.LastUpdated = CType(dr("LastUpdated"), Date)
                objReturn.GroupsID = CType(dr("GroupsID"), Integer)
                objReturn.SectionID = CType(dr("SectionID"), Integer)
                objReturn.TabCssOff = CType(dr("TabCssOff"), String)
                objReturn.TabCssOn = CType(dr("TabCssOn"), String)
                objReturn.DefaultItemCssOff = CType(dr("DefaultItemCssOff"), String)
                objReturn.DefaultItemCssOn = CType(dr("DefaultItemCssOn"), String)
                objReturn.RequireLogin = CType(dr("RequireLogin"), Integer)

            End If
            Finally
            ' Runs whether the mapping succeeds or throws, so the reader and, through
            ' CloseConnection, the connection are released before the outer handler runs.
            If dr IsNot Nothing Then dr.Close()
            End Try
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Clears any object already built, so a failure part-way through never returns partial
            ' data.
            objReturn = Nothing
        End Try
        Return objReturn

    End Function

    'GetSingleTabDS(ByVal IDTab as Integer) as DataSet
    '*****************************************************************************************
    'Procedure:     GetSingleTabDS()
    'Description:   The Dataset returns data for 1 record specified by the passed IDTab argument from tblTab. 
    '*****************************************************************************************
    Public Function GetSingleTabDS(ByVal IDTab As Integer) As DataSet
        Dim dsReturn As DataSet
        Try
            Dim myCommand As SqlDataAdapter
            Dim myConn As New SqlConnection(mConnection)
            ' Uses the same procedure as GetSingleTabOBJ and GetSingleTab, so all three see the
            ' same columns for a given ID.
            myCommand = New SqlDataAdapter("lgk_GetSingleTab", myConn)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.SelectCommand.Parameters.Add(paramIDTab)

            'run query
            Dim dsPopulate As New DataSet()
            ' Fill opens the closed connection itself and closes it again when done, so no
            ' explicit Open is needed before it.
            myCommand.Fill(dsPopulate)
            myConn.Close()
            dsReturn = dsPopulate
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Dim dsPlaceHolder As New DataSet
            ' On failure a DataSet with one empty table named "blank" is returned instead of
            ' Nothing, so Tables(0) exists and holds no rows.
            dsPlaceHolder.Tables.Add(New DataTable("blank"))
            dsReturn = dsPlaceHolder
        End Try
        Return dsReturn
    End Function
    'SaveTab(ByRef Transport.Tab) as integer
    '*****************************************************************************************
    'Procedure:     SaveTab()
    'Description:   This function calls either AddTab() or UpdateTab() depending if the current objTab is new or existing. 
    '*****************************************************************************************
    Public Function SaveTab(ByRef objTab As Transport.Tab) As Integer
        ' 0 is the failure value: no ID is written for a Nothing object or for an add or update
        ' that fails.
        Dim objReturn As Integer = 0
        If objTab Is Nothing Then Return objReturn
        Try
            ' An ID of zero or less marks a tab that has not been stored yet. A tab with IDTab 0
            ' is inserted; one with IDTab 7 is updated.
            If objTab.IDTab <= 0 Then
                'Insert function
                objReturn = AddTab(objTab.TabOrder, objTab.PortalID, objTab.TabName, objTab.MobileTabName, objTab.AuthorizedRoles, objTab.ShowMobile, objTab.TabImgOff, objTab.TabImgOn, objTab.Release, objTab.TypeType, objTab.MaxItems, objTab.GroupsID, objTab.SectionID, objTab.TabCssOff, objTab.TabCssOn, objTab.DefaultItemCssOff, objTab.DefaultItemCssOn, objTab.RequireLogin)
                ' The new ID from AddTab is written back onto the caller's object. If AddTab fails
                ' it returns 0, IDTab becomes 0, and a later save inserts again rather than
                ' updating.
                objTab.IDTab = objReturn
            ElseIf UpdateTab(objTab.IDTab, objTab.TabOrder, objTab.PortalID, objTab.TabName, objTab.MobileTabName, objTab.AuthorizedRoles, objTab.ShowMobile, objTab.TabImgOff, objTab.TabImgOn, objTab.Release, objTab.TypeType, objTab.MaxItems, objTab.GroupsID, objTab.SectionID, objTab.TabCssOff, objTab.TabCssOn, objTab.DefaultItemCssOff, objTab.DefaultItemCssOn, objTab.RequireLogin) Then
                'Update function   
                objReturn = objTab.IDTab
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Resets the result so an exception after AddTab returned still reports failure to the
            ' caller.
            objReturn = 0
        End Try

        Return objReturn
    End Function

    ''' <summary>
    ''' PortalID defaults to -1 and is passed unchanged to GetTabDS; how -1 filters rows is decided
    ''' by the stored procedure.
    ''' </summary>
    Public Function GetTabOBJ(Optional ByVal PortalID As Integer = -1) As Transport.Tab()

        Try
            ' get our datasets
            Dim dsReturn As DataSet = GetTabDS(PortalID)
            Dim dvView As New DataView(dsReturn.Tables(0))
            Dim drView As DataRowView

            If dvView.Count > 0 Then
                ' Visual Basic array bounds are upper bounds, so Count - 1 gives exactly Count
                ' slots. Three rows give indices 0 to 2.
                Dim objReturnArray(dvView.Count - 1) As Transport.Tab
                Dim i As Integer = 0

                ' start looping and adding rows...
                For Each drView In dvView
                    ' The constructor arguments are positional, so their order must match the
                    ' Transport.Tab constructor exactly. A NULL in any column makes its CType
                    ' throw, which ends the loop and returns Nothing for the whole array.
                    objReturnArray(i) = New Transport.Tab( _
                    CType(drView("IDTab"), Integer), CType(drView("TabOrder"), Integer), CType(drView("PortalID"), Integer), CType(drView("TabName"), String), CType(drView("MobileTabName"), String), CType(drView("AuthorizedRoles"), String), CType(drView("ShowMobile"), Boolean), CType(drView("TabImgOff"), String), CType(drView("TabImgOn"), String), CType(drView("Release"), Integer), CType(drView("TypeType"), Integer), CType(drView("MaxItems"), Integer), CType(drView("LastUpdated"), Date), CType(drView("GroupsID"), Integer), CType(drView("SectionID"), Integer), CType(drView("TabCssOff"), String), CType(drView("TabCssOn"), String), CType(drView("DefaultItemCssOff"), String), CType(drView("DefaultItemCssOn"), String), CType(drView("RequireLogin"), Integer))
                    i += 1
                Next

                Return objReturnArray

            Else
                ' No rows give Nothing, not an empty array, so callers must check for Nothing
                ' before looping.
                Return Nothing
            End If


        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Any failure while building the array discards the rows already converted and returns
            ' Nothing.
            Return Nothing
        End Try

    End Function

    'AddTab(ByVal TabOrder as Integer, Byval PortalID as Integer, Byval TabName as String, Byval MobileTabName as String, Byval AuthorizedRoles as String, Byval ShowMobile as Boolean, Byval TabImgOff as String, Byval TabImgOn as String, Byval Release as Integer, Byval TypeType as Integer, Byval MaxItems as Integer, Byval GroupsID as Integer, Byval SectionID as Integer, Byval TabCssOff as String, Byval TabCssOn as String, Byval DefaultItemCssOff as String,	Byval DefaultItemCssOn as String, Byval RequireLogin as Integer) as Integer
    '*****************************************************************************************
    'Procedure:     AddTab()
    'Description:   This Function Adds a record to the tblTab table and returns the new Identifier. 
    '*****************************************************************************************
    Public Function AddTab(ByVal TabOrder As Integer, ByVal PortalID As Integer, ByVal TabName As String, ByVal MobileTabName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal TabImgOff As String, ByVal TabImgOn As String, ByVal Release As Integer, ByVal TypeType As Integer, ByVal MaxItems As Integer, ByVal GroupsID As Integer, ByVal SectionID As Integer, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal RequireLogin As Integer) As Integer
        ' Holds the ID from the @IDTab output parameter; 0 on any exception, which SaveTab passes
        ' on as failure.
        Dim iReturn As Integer
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            myCommand = New SqlCommand("lgk_AddTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Output Params
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDTab)
            'Input Params
            Dim paramTabOrder As New SqlParameter("@TabOrder", SqlDbType.Int, 4)
            paramTabOrder.Value = TabOrder
            myCommand.Parameters.Add(paramTabOrder)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)
            ' With an explicit size of 50, longer strings are cut to 50 characters when sent
            ' rather than rejected; the image and role fields below have their own larger limits.
            Dim paramTabName As New SqlParameter("@TabName", SqlDbType.NVarChar, 50)
            paramTabName.Value = TabName
            myCommand.Parameters.Add(paramTabName)
            Dim paramMobileTabName As New SqlParameter("@MobileTabName", SqlDbType.NVarChar, 50)
            paramMobileTabName.Value = MobileTabName
            myCommand.Parameters.Add(paramMobileTabName)
            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)
            Dim paramShowMobile As New SqlParameter("@ShowMobile", SqlDbType.Bit, 1)
            ' CInt(True) is -1 in Visual Basic, so Math.Abs turns True into 1 and leaves False as
            ' 0, the two values a bit column takes.
            paramShowMobile.Value = Math.Abs(CInt(ShowMobile))
            myCommand.Parameters.Add(paramShowMobile)
            Dim paramTabImgOff As New SqlParameter("@TabImgOff", SqlDbType.NVarChar, 400)
            paramTabImgOff.Value = TabImgOff
            myCommand.Parameters.Add(paramTabImgOff)
            Dim paramTabImgOn As New SqlParameter("@TabImgOn", SqlDbType.NVarChar, 400)
            paramTabImgOn.Value = TabImgOn
            myCommand.Parameters.Add(paramTabImgOn)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)
            Dim paramTypeType As New SqlParameter("@TypeType", SqlDbType.Int, 4)
            paramTypeType.Value = TypeType
            myCommand.Parameters.Add(paramTypeType)
            Dim paramMaxItems As New SqlParameter("@MaxItems", SqlDbType.Int, 4)
            paramMaxItems.Value = MaxItems
            myCommand.Parameters.Add(paramMaxItems)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated always comes from the application's local clock at the moment of the
            ' call; callers cannot supply it.
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)
            Dim paramGroupsID As New SqlParameter("@GroupsID", SqlDbType.Int, 4)
            paramGroupsID.Value = GroupsID
            myCommand.Parameters.Add(paramGroupsID)
            Dim paramSectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            paramSectionID.Value = SectionID
            myCommand.Parameters.Add(paramSectionID)
            Dim paramTabCssOff As New SqlParameter("@TabCssOff", SqlDbType.NVarChar, 50)
            paramTabCssOff.Value = TabCssOff
            myCommand.Parameters.Add(paramTabCssOff)
            Dim paramTabCssOn As New SqlParameter("@TabCssOn", SqlDbType.NVarChar, 50)
            paramTabCssOn.Value = TabCssOn
            myCommand.Parameters.Add(paramTabCssOn)
            Dim paramDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOff.Value = DefaultItemCssOff
            myCommand.Parameters.Add(paramDefaultItemCssOff)
            Dim paramDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOn.Value = DefaultItemCssOn
            myCommand.Parameters.Add(paramDefaultItemCssOn)
            Dim paramRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
            paramRequireLogin.Value = RequireLogin
            myCommand.Parameters.Add(paramRequireLogin)
            'run query
            myConn.Open()
            ' The connection was opened just above; the command, with all parameters bound, is
            ' then handed to the inherited helper.
            ExecuteNonQueryAndClose(myCommand)
            ' Read only after execution, since the output value is set when the command completes.
            ' A DBNull output would throw here and give 0.
            iReturn = CType(paramIDTab.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            iReturn = 0
        End Try
        Return iReturn
    End Function

    'UpdateTab(Byval IDTab as Integer, Byval TabOrder as Integer, Byval PortalID as Integer, Byval TabName as String, Byval MobileTabName as String, Byval AuthorizedRoles as String, Byval ShowMobile as Boolean, Byval TabImgOff as String, Byval TabImgOn as String, Byval Release as Integer, Byval TypeType as Integer, Byval MaxItems as Integer, Byval GroupsID as Integer, Byval SectionID as Integer, Byval TabCssOff as String, Byval TabCssOn as String, Byval DefaultItemCssOff as String,	Byval DefaultItemCssOn as String, Byval RequireLogin as Integer) as Boolean
    '*****************************************************************************************
    'Procedure:     UpdateTab()
    'Description:   This does a database update if the record specified by the passed IDTab already exists  returns true otherwise it returns false. 
    '*****************************************************************************************
    Public Function UpdateTab(ByVal IDTab As Integer, ByVal TabOrder As Integer, ByVal PortalID As Integer, ByVal TabName As String, ByVal MobileTabName As String, ByVal AuthorizedRoles As String, ByVal ShowMobile As Boolean, ByVal TabImgOff As String, ByVal TabImgOn As String, ByVal Release As Integer, ByVal TypeType As Integer, ByVal MaxItems As Integer, ByVal GroupsID As Integer, ByVal SectionID As Integer, ByVal TabCssOff As String, ByVal TabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, _
ByVal RequireLogin As Integer) As Boolean

        ' True is cleared only in the Catch block, so it means the procedure ran without error. An
        ' ID with no matching row still returns True as far as this method can tell.
        Dim blnReturn As Boolean = True
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            myCommand = New SqlCommand("lgk_UpdateTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.Parameters.Add(paramIDTab)
            Dim paramTabOrder As New SqlParameter("@TabOrder", SqlDbType.Int, 4)
            paramTabOrder.Value = TabOrder
            myCommand.Parameters.Add(paramTabOrder)
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)
            Dim paramTabName As New SqlParameter("@TabName", SqlDbType.NVarChar, 50)
            paramTabName.Value = TabName
            myCommand.Parameters.Add(paramTabName)
            Dim paramMobileTabName As New SqlParameter("@MobileTabName", SqlDbType.NVarChar, 50)
            paramMobileTabName.Value = MobileTabName
            myCommand.Parameters.Add(paramMobileTabName)
            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)
            Dim paramShowMobile As New SqlParameter("@ShowMobile", SqlDbType.Bit, 1)
            ' Same conversion as in AddTab: True becomes 1 and False becomes 0 for the bit
            ' parameter.
            paramShowMobile.Value = Math.Abs(CInt(ShowMobile))
            myCommand.Parameters.Add(paramShowMobile)
            Dim paramTabImgOff As New SqlParameter("@TabImgOff", SqlDbType.NVarChar, 400)
            paramTabImgOff.Value = TabImgOff
            myCommand.Parameters.Add(paramTabImgOff)
            Dim paramTabImgOn As New SqlParameter("@TabImgOn", SqlDbType.NVarChar, 400)
            paramTabImgOn.Value = TabImgOn
            myCommand.Parameters.Add(paramTabImgOn)
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)
            Dim paramTypeType As New SqlParameter("@TypeType", SqlDbType.Int, 4)
            paramTypeType.Value = TypeType
            myCommand.Parameters.Add(paramTypeType)
            Dim paramMaxItems As New SqlParameter("@MaxItems", SqlDbType.Int, 4)
            paramMaxItems.Value = MaxItems
            myCommand.Parameters.Add(paramMaxItems)
            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Every update stamps LastUpdated with the current local time, whatever value the
            ' caller's object held.
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)
            Dim paramGroupsID As New SqlParameter("@GroupsID", SqlDbType.Int, 4)
            paramGroupsID.Value = GroupsID
            myCommand.Parameters.Add(paramGroupsID)
            Dim paramSectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            paramSectionID.Value = SectionID
            myCommand.Parameters.Add(paramSectionID)
            Dim paramTabCssOff As New SqlParameter("@TabCssOff", SqlDbType.NVarChar, 50)
            paramTabCssOff.Value = TabCssOff
            myCommand.Parameters.Add(paramTabCssOff)
            Dim paramTabCssOn As New SqlParameter("@TabCssOn", SqlDbType.NVarChar, 50)
            paramTabCssOn.Value = TabCssOn
            myCommand.Parameters.Add(paramTabCssOn)
            Dim paramDefaultItemCssOff As New SqlParameter("@DefaultItemCssOff", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOff.Value = DefaultItemCssOff
            myCommand.Parameters.Add(paramDefaultItemCssOff)
            Dim paramDefaultItemCssOn As New SqlParameter("@DefaultItemCssOn", SqlDbType.NVarChar, 50)
            paramDefaultItemCssOn.Value = DefaultItemCssOn
            myCommand.Parameters.Add(paramDefaultItemCssOn)
            Dim paramRequireLogin As New SqlParameter("@RequireLogin", SqlDbType.Int, 4)
            paramRequireLogin.Value = RequireLogin
            myCommand.Parameters.Add(paramRequireLogin)

            'run query
            myConn.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Any exception gives False. SaveTab then returns 0 for this tab, and SaveAllTab does
            ' not count it.
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    'CopyTab(Byval IDTab as Integer) as Integer
    '*****************************************************************************************
    'Procedure:     CopyTab()
    'Description:   This does a database insert for a copy of the record specified by the passed IDTab already exists  Returns the copied records new ID. 
    '*****************************************************************************************
    Public Function CopyTab(ByVal IDTab As Integer) As Integer
        ' Holds the new row's ID from @New_IDTab; 0 on failure, the same failure value AddTab
        ' uses.
        Dim iReturn As Integer
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            myCommand = New SqlCommand("lgk_CopyTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.Parameters.Add(paramIDTab)
            'Output Params
            Dim paramnewIDTab As New SqlParameter("@New_IDTab", SqlDbType.Int, 4)
            paramnewIDTab.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramnewIDTab)
            'run query
            myConn.Open()
            ExecuteNonQueryAndClose(myCommand)
            ' Read after the helper finishes, when the procedure has filled the output.
            iReturn = CType(paramnewIDTab.Value, Integer)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            iReturn = 0
        End Try

        Return iReturn
    End Function

    'GetTabSR(optional ByVal PortalID as Integer = -1) as SqlDataReader
    '*****************************************************************************************
    'Procedure:     GetTabSR()
    'Description:   This returns a data reader from tblTab
    '*****************************************************************************************

    Public Function GetTabSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        ' On success the reader is returned still open. The caller must close it; this method does
        ' not close the connection itself.
        Dim rsReturn As SqlDataReader
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            ' Uses the same procedure and parameter as GetTabDS, so reader and DataSet callers see
            ' the same rows for a given PortalID.
            myCommand = New SqlCommand("lgk_GetTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)
            'run query
            myConn.Open()
            rsReturn = ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' On failure the caller gets Nothing rather than a reader, so it must check before
            ' calling Read.
            rsReturn = Nothing
        End Try
        Return rsReturn
    End Function

    'GetTabDS(optional ByVal PortalID as Integer = -1) as DataSet
    '*****************************************************************************************
    'Procedure:     GetTabDS()
    'Description:   This returns a dataset from tblTab 
    '*****************************************************************************************
    Public Function GetTabDS(Optional ByVal PortalID As Integer = -1) As DataSet
        ' Fill opens and closes the connection itself, so the DataSet stays usable after the
        ' connection is gone. GetTabOBJ builds its array from this result.
        Dim dsReturn As DataSet
        Try
            Dim myCommand As SqlDataAdapter
            Dim myConn As New SqlConnection(mConnection)
            myCommand = New SqlDataAdapter("lgk_GetTab", myConn)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(paramPortalID)
            'run query
            Dim dsPopulate As New DataSet()
            myCommand.Fill(dsPopulate)
            myConn.Close()
            dsReturn = dsPopulate
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Dim dsPlaceHolder As New DataSet
            ' The empty "blank" table keeps Tables(0) valid after a failure. GetTabOBJ depends on
            ' this, because it reads Tables(0) without checking that a table exists.
            dsPlaceHolder.Tables.Add(New DataTable("blank"))
            dsReturn = dsPlaceHolder
        End Try

        Return dsReturn
    End Function
    'GetSingleTab(ByVal IDTab as Integer) as DataReader
    '*****************************************************************************************
    'Procedure:     GetSingleTab()
    'Description:   The dataReader returns data for 1 record specified by the passed IDTab argument from the tblTab. 
    '*****************************************************************************************
    Public Function GetSingleTab(ByVal IDTab As Integer) As SqlDataReader
        ' Returns an open reader over the same procedure as GetSingleTabOBJ. The caller must close
        ' it and must handle an empty reader when the ID does not exist.
        Dim rsReturn As SqlDataReader
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            myCommand = New SqlCommand("lgk_GetSingleTab", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input
            Dim paramIDTab As New SqlParameter("@IDTab", SqlDbType.Int, 4)
            paramIDTab.Value = IDTab
            myCommand.Parameters.Add(paramIDTab)
            'run query
            myConn.Open()
            rsReturn = ExecuteReaderOrClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Nothing on failure, unlike the DataSet methods, which return the placeholder table.
            rsReturn = Nothing
        End Try
        Return rsReturn
    End Function

    'DeleteTabLink(ByVal IDTabLink as Integer) as Boolean
    '*****************************************************************************************
    'Procedure:     DeleteTabLink()
    'Description:   This does an update to set the record with the passed IDTabLink to Deleted = 1 and Deletedate = Now() so that it ceases to show up on the pages for the user but still exists in the database. Returns false if this did not occur. 
    '*****************************************************************************************
    Public Function DeleteTabLink(ByVal IDTabLink As Integer) As Boolean
        ' As with DeleteTab, True only means no exception occurred; whether a row with this ID
        ' existed is not checked.
        Dim blnReturn As Boolean = True 'default to true
        Try
            Dim myCommand As SqlCommand
            Dim myConn As New SqlConnection(mConnection)
            ' Runs a different procedure from DeleteTab, so removing a tab does not touch its link
            ' rows through this class, and removing a link does not touch the tab.
            myCommand = New SqlCommand("lgk_DeleteTabLink", myConn)
            myCommand.CommandType = CommandType.StoredProcedure
            'Input Params
            Dim paramIDTabLink As New SqlParameter("@IDTabLink", SqlDbType.Int, 4)
            paramIDTabLink.Value = IDTabLink
            myCommand.Parameters.Add(paramIDTabLink)
            'run query
            myConn.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' Failures are reported only through the False result, or through RaiseError when
            ' ThrowErrors is set.
            blnReturn = False
        End Try

        Return blnReturn
    End Function
End Class
End Namespace
