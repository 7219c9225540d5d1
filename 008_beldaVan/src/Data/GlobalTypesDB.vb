' Wraps stored procedures that read and write GlobalTypes records, grouped by GroupType and
' optionally scoped to a portal. Each call builds a parameterised SqlCommand or SqlDataAdapter on
' a fresh connection made from the inherited ConnectionString. Reads come in three shapes:
' SqlDataReader variants that leave the connection open until the caller closes the reader,
' DataSet variants filled by an adapter, and OBJ variants that map rows onto Transport.GlobalTypes
' objects. Writes flow from SaveAllGlobalTypes to SaveGlobalTypes, which picks AddGlobalTypes or
' UpdateGlobalTypes by the object's key. Some methods catch exceptions, hand them to RaiseError or
' ExceptionManager.Publish, and return a neutral value; others let exceptions reach the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Transport
Imports System.ComponentModel
Imports Xheo.Licensing


Namespace Data
''' <summary>
''' Data-access class for GlobalTypes records. The LicenseProvider attribute tells LicenseManager to
''' use ExtendedLicenseProvider when the constructor validates this type, so the licensing decision
''' is made in that provider and not in the class.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))> _
Public Class GlobalTypesDB
    Inherits Base
    ''' <summary>
    ''' License granted by the constructor, held for the object's lifetime and released in Dispose;
    ''' after Dispose has run it is Nothing again.
    ''' </summary>
    Private _license As System.ComponentModel.License = Nothing

    ''' <summary>
    ''' With disposing True the license is disposed; with False nothing is touched. Setting the
    ''' field to Nothing after disposing it makes a repeated call a no-op rather than a second
    ''' Dispose on the same license.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' If this is a call to Dispose, dispose all managed resources.
            If (Not (_license) Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the connection string to Base first so ConnectionString is available, then validates
    ''' the license.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        ' LicenseManager.Validate throws LicenseException when no valid license is granted, so a
        ' caller without one gets no instance at all.
        _license = System.ComponentModel.LicenseManager.Validate(GetType(beldaVan.Data.GlobalTypesDB), Me)
    End Sub

    ''' <summary>
    ''' Returns the child records of a group as an open SqlDataReader. Because the reader is created
    ''' with CloseConnection, the connection stays open until the caller closes or disposes the
    ''' reader. There is no error handling here, so a failed Open or execute throws to the caller.
    ''' This Integer overload is chosen whenever the first argument is a number; the String overload
    ''' below filters by section name instead.
    ''' </summary>
    Public Function GetChildGlobalTypesSR(ByVal GroupType As Integer, ByVal PortalId As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetChildGlobalTypes", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        myCommand.Parameters.Add(parameterGroupType)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        ' VB converts True to -1, so Math.Abs turns True into 1 and False into 0 for the bit
        ' parameter. IsSort = True sends 1; the default False sends 0. The same conversion is used
        ' for every IsSort and ReleaseOnly flag in the class.
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        ' ReleaseOnly defaults to True, so unless the caller passes False the procedure receives
        ' 1.
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)


        myConnection.Open()
        ' Returning the reader hands the open connection to the caller; it is released only when
        ' that reader is closed.
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' DataSet form of the GroupType query above, with the same parameters and defaults. Fill opens
    ''' the closed connection itself and closes it when finished, so all rows are buffered and
    ''' nothing stays open for the caller. Exceptions from Fill propagate.
    ''' </summary>
    Public Function GetChildGlobalTypesDS(ByVal GroupType As Integer, ByVal PortalId As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlDataAdapter("lgk_GetChildGlobalTypes", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        myCommand.SelectCommand.Parameters.Add(parameterGroupType)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.SelectCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.SelectCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.SelectCommand.Parameters.Add(parameterPortalId)


        Dim myDS As New DataSet
        ' Each result set of the procedure becomes one table, the first at Tables(0).
        myCommand.Fill(myDS)
        myConnection.Close()

        Return myDS
    End Function


    ''' <summary>
    ''' Same child query keyed by a section name instead of a group number, through its own
    ''' procedure. SectionName is declared NVarChar(50); SqlClient cuts longer input values to the
    ''' declared size, so only the first 50 characters reach the server.
    ''' </summary>
    Public Function GetChildGlobalTypesSR(ByVal SectionName As String, ByVal PortalId As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetChildGlobalTypesSection", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterSectionName As SqlParameter = _
          New SqlParameter("@SectionName", SqlDbType.NVarChar, 50)
        parameterSectionName.Value = SectionName
        myCommand.Parameters.Add(parameterSectionName)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)


        myConnection.Open()
        ' The connection closes only when the returned reader is closed.
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

    End Function


    ''' <summary>
    ''' DataSet form of the section-name query. Fill buffers every row before returning, so the
    ''' caller holds no open connection, and exceptions propagate.
    ''' </summary>
    Public Function GetChildGlobalTypesDS(ByVal SectionName As String, ByVal PortalId As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlDataAdapter("lgk_GetChildGlobalTypesSection", myConnection)
        myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim parameterSectionName As SqlParameter = _
          New SqlParameter("@SectionName", SqlDbType.NVarChar, 50)
        parameterSectionName.Value = SectionName
        myCommand.SelectCommand.Parameters.Add(parameterSectionName)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.SelectCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.SelectCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.SelectCommand.Parameters.Add(parameterPortalId)


        Dim myDS As New DataSet
        myCommand.Fill(myDS)
        myConnection.Close()

        Return myDS

    End Function


    ''' <summary>
    ''' Reads one child record by its key and returns the reader unread. The caller should test Read
    ''' before using fields, and must close the reader to free the connection.
    ''' </summary>
    Public Function GetSingleChildGlobalType(ByVal IDGlobalTypes As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleChildGlobalTypes", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        myConnection.Open()
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Writes a new sort position for one record. Nothing is caught: a failure in Open or
    ''' ExecuteNonQuery reaches the caller, and the affected-row count is ignored.
    ''' </summary>
    Public Sub UpdateGlobalTypeOrder(ByVal IDGlobalType As Integer, ByVal Sort As Integer)
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_UpdateGlobalTypeOrder", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalType As SqlParameter = _
          New SqlParameter("@IDGlobalType", SqlDbType.Int, 4)
        parameterIDGlobalType.Value = IDGlobalType
        myCommand.Parameters.Add(parameterIDGlobalType)

        Dim parameterSort As SqlParameter = _
          New SqlParameter("@Sort", SqlDbType.Int, 4)
        parameterSort.Value = Sort
        myCommand.Parameters.Add(parameterSort)

        myConnection.Open()
        myCommand.ExecuteNonQuery()
        myConnection.Close()

    End Sub


    Public Function GetGlobalTypeMatches(ByVal aNumber As Integer, ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IDGlobalTypes As Integer = -1) As Boolean
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetGlobalTypeMatches", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIsMatch As SqlParameter = _
          New SqlParameter("@IsMatch", SqlDbType.Int, 4)
        ' Output parameters are filled only when ExecuteNonQuery completes, so their values are
        ' read after the call.
        parameterIsMatch.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(parameterIsMatch)

        Dim parameterAnumber As SqlParameter = _
          New SqlParameter("@aNumber", SqlDbType.Int, 4)
        parameterAnumber.Value = aNumber
        myCommand.Parameters.Add(parameterAnumber)

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        myCommand.Parameters.Add(parameterGroupType)

        Dim parameterPortalId As SqlParameter = _
         New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        myCommand.Parameters.Add(parameterIDGlobalTypes)


        myConnection.Open()
        ' ExecuteNonQuery is enough because the result arrives only through the output parameter,
        ' not as rows.
        myCommand.ExecuteNonQuery()
        myConnection.Close()

        ' CBool maps any nonzero integer to True. Example: @IsMatch = 1 returns True, 0 returns
        ' False, and a NULL output skips the conversion and returns False.
        If Not parameterIsMatch.Value Is Nothing And Not parameterIsMatch.Value Is DBNull.Value Then
            Return CBool(parameterIsMatch.Value)

        Else
            Return False
        End If
    End Function

    Public Function GetGlobalTitleByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByRef Value As String = "") As String
        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetGlobalTitleByNumber", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterTitle As SqlParameter = _
              New SqlParameter("@Title", SqlDbType.NVarChar, 400)
            parameterTitle.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterTitle)

            Dim parameterValue As SqlParameter = _
              New SqlParameter("@Value", SqlDbType.NVarChar, 100)
            parameterValue.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterValue)

            Dim parameterAnumber As SqlParameter = _
              New SqlParameter("@aNumber", SqlDbType.Int, 4)
            parameterAnumber.Value = aNumber
            myCommand.Parameters.Add(parameterAnumber)

            Dim parameterGroupType As SqlParameter = _
              New SqlParameter("@GroupType", SqlDbType.Int, 4)
            parameterGroupType.Value = GroupType
            myCommand.Parameters.Add(parameterGroupType)

            Dim parameterPortalId As SqlParameter = _
             New SqlParameter("@PortalId", SqlDbType.Int, 4)
            parameterPortalId.Value = PortalId
            myCommand.Parameters.Add(parameterPortalId)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            If Not parameterValue.Value Is Nothing And Not parameterValue.Value Is DBNull.Value Then
                Value = CStr(parameterValue.Value)

            End If

            If Not parameterTitle.Value Is Nothing And Not parameterTitle.Value Is DBNull.Value Then
                Return CStr(parameterTitle.Value)
            Else
                Return ""
            End If
        Catch objError As System.Exception
            ' When ThrowErrors is set the exception goes to RaiseError; otherwise it is published
            ' through ExceptionManager. If control comes back here, the caller gets an empty
            ' string, which looks the same as a NULL title.
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            Return ""

        End Try
    End Function

    Public Function GetGlobalTypeByNumber(ByVal aNumber As Integer, ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1) As Integer
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetGlobalTypeByNumber", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        Dim parameterAnumber As SqlParameter = _
          New SqlParameter("@aNumber", SqlDbType.Int, 4)
        parameterAnumber.Value = aNumber
        myCommand.Parameters.Add(parameterAnumber)

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        myCommand.Parameters.Add(parameterGroupType)

        Dim parameterPortalId As SqlParameter = _
         New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)


        myConnection.Open()
        myCommand.ExecuteNonQuery()
        myConnection.Close()

        If Not parameterIDGlobalTypes.Value Is Nothing And Not parameterIDGlobalTypes.Value Is DBNull.Value Then
            Return CInt(parameterIDGlobalTypes.Value)

        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Like GetGlobalTypeByNumber but with no group filter, using its own procedure: only aNumber
    ''' and the portal (default -1) are sent. A result of 0 again means the output came back NULL.
    ''' </summary>
    Public Function GetGlobalListByNumber(ByVal aNumber As Integer, Optional ByVal PortalId As Integer = -1) As Integer
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetGlobalListByNumber", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        Dim parameterAnumber As SqlParameter = _
          New SqlParameter("@aNumber", SqlDbType.Int, 4)
        parameterAnumber.Value = aNumber
        myCommand.Parameters.Add(parameterAnumber)

        Dim parameterPortalId As SqlParameter = _
         New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)


        myConnection.Open()
        myCommand.ExecuteNonQuery()
        myConnection.Close()

        If Not parameterIDGlobalTypes.Value Is Nothing And Not parameterIDGlobalTypes.Value Is DBNull.Value Then
            Return CInt(parameterIDGlobalTypes.Value)

        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Fills a DropDownList with one group's records, loaded through GetGlobalTypes with IsSort
    ''' False and ReleaseOnly True, so only released records are offered in the procedure's unsorted
    ''' order. The list is cleared first, so earlier items and selection are lost.
    ''' </summary>
    Public Sub GlobalTypeDropdown(ByVal GroupType As Integer, ByVal SelectedNumber As Integer, ByRef aDrop As DropDownList, Optional ByVal portalID As Integer = -1, Optional ByVal FirstElement As String = "", Optional ByVal UseValue As Boolean = False, Optional ByVal UseID As Boolean = False)
        Dim myGlobalTypes As DataSet = GetGlobalTypes(GroupType, portalID)
        If Not aDrop Is Nothing Then aDrop.Items.Clear()
        Dim mySelItem As ListItem
        Dim myList As ListItem
        ' An empty result goes to the Else branch, which adds a single placeholder item with value
        ' -1 and ignores FirstElement and SelectedNumber.
        If myGlobalTypes.Tables(0).Rows.Count > 0 Then
            ' A non-empty FirstElement adds a leading item with value -1. It becomes the selection
            ' candidate only when SelectedNumber is -1, and a later row whose aNumber is also -1
            ' would replace it, because the last match wins.
            If FirstElement.Length <> 0 Then
                myList = New ListItem(FirstElement, CStr(-1))
                If SelectedNumber = -1 Then mySelItem = myList
                aDrop.Items.Add(myList)
            End If

            ' Each row gets its own Try. A row whose columns cannot be converted, for example a
            ' NULL Title passed to CStr, is skipped, and the remaining rows are still added.
            For i As Integer = 0 To myGlobalTypes.Tables(0).Rows.Count - 1
                Try
                    ' UseID makes IDGlobalTypes the item value; selection still compares aNumber.
                    If UseValue Then
                        myList = New ListItem(CStr(myGlobalTypes.Tables(0).Rows(i).Item("aValue")), CStr(myGlobalTypes.Tables(0).Rows(i).Item(If(UseID, "IDGlobalTypes", "aNumber"))))

                    Else
                        myList = New ListItem(CStr(myGlobalTypes.Tables(0).Rows(i).Item("Title")), CStr(myGlobalTypes.Tables(0).Rows(i).Item(If(UseID, "IDGlobalTypes", "aNumber"))))
                    End If
                    ' Example: SelectedNumber 3 with rows whose aNumber is 1, 3 and 5 marks the
                    ' second row's item; if two rows share aNumber 3, the later one is selected.
                    ' The comparison is against the row's Object value, so it relies on late-bound
                    ' conversion.
                    If SelectedNumber = myGlobalTypes.Tables(0).Rows(i).Item("aNumber") Then mySelItem = myList

                    aDrop.Items.Add(myList)
                Catch exp As Exception
                    Err.Clear()
                End Try
            Next
            ' Selection is applied once after the loop, to the last matching item. When nothing
            ' matched, no item is marked and the control keeps its default selection.
            If Not mySelItem Is Nothing Then
                mySelItem.Selected = True
            End If
        Else
            aDrop.Items.Add(New ListItem("No types defined.", CStr(-1)))
        End If
    End Sub

    Public Function FlipGlobalTypeRelease(ByVal IDGlobalTypes As Integer) As Boolean
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_FlipGlobalTypesRelease", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        Dim parameterIsChanged As SqlParameter = _
          New SqlParameter("@IsChanged", SqlDbType.Bit, 1)
        parameterIsChanged.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(parameterIsChanged)

        myConnection.Open()
        myCommand.ExecuteNonQuery()
        myConnection.Close()

        If Not parameterIsChanged.Value Is Nothing And Not parameterIsChanged.Value Is DBNull.Value Then
            Return CBool(parameterIsChanged.Value)

        Else
            Return False
        End If
    End Function

    Public Function GetGlobalTypesNextNumber(ByVal GroupType As Integer) As Integer
        Dim lastnumber As Integer = 0
        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetGlobalTypesNextNumber", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterGroupType As SqlParameter = _
               New SqlParameter("@GroupType", SqlDbType.Int, 4)
            parameterGroupType.Value = GroupType
            myCommand.Parameters.Add(parameterGroupType)

            Dim parameterOutput As SqlParameter = _
               New SqlParameter("@aNumber", SqlDbType.Int, 4)
            parameterOutput.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterOutput)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            ' Example: an output of 7 returns 8.
            lastnumber = CInt(parameterOutput.Value) + 1
        Catch exp As Exception
        End Try
        Return lastnumber
    End Function

    ''' <summary>
    ''' Reader form of the group query, with PortalId defaulting to -1. The caller must close the
    ''' reader to release the connection opened here.
    ''' </summary>
    Public Function GetGlobalTypesSR(ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetGlobalTypes", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        myCommand.Parameters.Add(parameterGroupType)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        myCommand.Parameters.Add(parameterPortalId)


        myConnection.Open()

        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' DataSet form used by GlobalTypeDropdown and GetGlobalTypesOBJ. Fill buffers every row, so no
    ''' connection is left open. Exceptions propagate: GetGlobalTypesOBJ catches them, but the
    ''' dropdown does not.
    ''' </summary>
    Public Function GetGlobalTypes(ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim adapter As New SqlDataAdapter("lgk_GetGlobalTypes", myConnection)
        adapter.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim parameterGroupType As SqlParameter = _
          New SqlParameter("@GroupType", SqlDbType.Int, 4)
        parameterGroupType.Value = GroupType
        adapter.SelectCommand.Parameters.Add(parameterGroupType)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        adapter.SelectCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        adapter.SelectCommand.Parameters.Add(parameterReleaseOnly)

        Dim parameterPortalId As SqlParameter = _
          New SqlParameter("@PortalId", SqlDbType.Int, 4)
        parameterPortalId.Value = PortalId
        adapter.SelectCommand.Parameters.Add(parameterPortalId)


        Dim myDataSet As New DataSet
        adapter.Fill(myDataSet)
        myConnection.Close()

        Return myDataSet
    End Function

    ''' <summary>
    ''' Reads one record by key as a reader. GetSingleGlobalTypesOBJ and GetSingleGlobalTypesDS call
    ''' the same procedure and differ only in how they shape the result.
    ''' </summary>
    Public Function GetSingleGlobalType(ByVal IDGlobalTypes As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleGlobalTypes", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        myConnection.Open()

        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Deletes one record by key. Returns True whenever ExecuteNonQuery completes, even when no row
    ''' matched the key, and False once an exception has been raised or published.
    ''' </summary>
    Public Function DeleteGlobalTypes(ByVal IDGlobalTypes As Integer) As Boolean
        Dim rtnVal As Boolean = True
        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteGlobalTypes", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
              New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Value = IDGlobalTypes
            myCommand.Parameters.Add(parameterIDGlobalTypes)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            rtnVal = False

        End Try

        Return rtnVal
    End Function

    ''' <summary>
    ''' Saves each object through SaveGlobalTypes and returns how many reported a positive key. A
    ''' Nothing array returns -1, which sets it apart from a list where nothing saved (0). Example:
    ''' three objects where the second fails to save return 2. If an exception escapes a save, the
    ''' loop stops and the count so far is returned after the error is handled.
    ''' </summary>
    Public Function SaveAllGlobalTypes(ByRef objGlobalTypes() As Transport.GlobalTypes) As Integer
        If objGlobalTypes Is Nothing Then Return -1

        Dim tmpGlobalTypes As Transport.GlobalTypes
        Dim count As Integer = 0

        Try

            For Each tmpGlobalTypes In objGlobalTypes

                ' A Nothing element makes SaveGlobalTypes return 0, so it is skipped without
                ' counting. A successful insert writes its new key back into that array element's
                ' object.
                If Me.SaveGlobalTypes(tmpGlobalTypes) > 0 Then count += 1
            Next

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If

        End Try

        Return count
    End Function

    ''' <summary>
    ''' Builds one Transport.GlobalTypes from the single-record procedure. Returns Nothing when no
    ''' row is found, or when an error occurs before the object is created. Every column is
    ''' converted with CStr, CInt, CDate or CDbl, so a NULL in any of them raises
    ''' InvalidCastException, which the Catch handles.
    ''' </summary>
    Public Function GetSingleGlobalTypesOBJ(ByVal IDGlobalTypes As Integer) As Transport.GlobalTypes
        Dim returnGlobalTypes As Transport.GlobalTypes

        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleGlobalTypes", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
              New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Value = IDGlobalTypes
            myCommand.Parameters.Add(parameterIDGlobalTypes)

            myConnection.Open()

            Dim myDataReader As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Not myDataReader Is Nothing Then
                ' Only the first row is read; any further rows are ignored.
                If myDataReader.Read Then
                    returnGlobalTypes = New Transport.GlobalTypes
                    returnGlobalTypes.IDGlobalTypes = CInt(myDataReader("IDGlobalTypes"))
                    returnGlobalTypes.Title = CStr(myDataReader("Title"))
                    returnGlobalTypes.AuthorizedRoles = CStr(myDataReader("AuthorizedRoles"))
                    returnGlobalTypes.Sort = CInt(myDataReader("Sort"))
                    returnGlobalTypes.Release = CInt(myDataReader("Release"))
                    returnGlobalTypes.aValue = CStr(myDataReader("aValue"))
                    returnGlobalTypes.aNumber = CInt(myDataReader("aNumber"))
                    returnGlobalTypes.LastUpdated = CDate(myDataReader("LastUpdated"))
                    returnGlobalTypes.PortalID = CInt(myDataReader("PortalID"))
                    returnGlobalTypes.Description = CStr(myDataReader("Description"))
                    returnGlobalTypes.DisplayStats = CInt(myDataReader("DisplayStats"))
                    returnGlobalTypes.GroupType = CInt(myDataReader("GroupType"))
                    returnGlobalTypes.imgIcon = CStr(myDataReader("imgIcon"))
                    returnGlobalTypes.Extended = CInt(myDataReader("Extended"))
                    returnGlobalTypes.MasterTypeID = CInt(myDataReader("MasterTypeID"))
                    returnGlobalTypes.imgMedIcon = CStr(myDataReader("imgMedIcon"))
                    returnGlobalTypes.RatingType = CInt(myDataReader("RatingType"))
                    returnGlobalTypes.SubGlobalType = CInt(myDataReader("SubGlobalType"))
                    ' baseValue is read here as Double, while AddGlobalTypes and UpdateGlobalTypes
                    ' take it as Decimal and send it as a Float parameter.
                    returnGlobalTypes.baseValue = CDbl(myDataReader("baseValue"))

                End If
                ' Closing the reader also closes the connection, because of
                ' CommandBehavior.CloseConnection.
                myDataReader.Close()
            End If


        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If

        End Try

        Return returnGlobalTypes
    End Function

    ''' <summary>
    ''' Single-record query as a DataSet. On error it returns a new DataSet holding one empty table
    ''' named blank, so callers that read Tables(0) still find a table with no rows.
    ''' </summary>
    Public Function GetSingleGlobalTypesDS(ByVal IDGlobalTypes As Integer) As DataSet

        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetSingleGlobalTypes", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
              New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Value = IDGlobalTypes
            myCommand.SelectCommand.Parameters.Add(parameterIDGlobalTypes)

            Dim myDS As New DataSet
            myCommand.Fill(myDS)
            myConnection.Close()
            Return myDS

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            Dim newDS As New DataSet
            newDS.Tables.Add(New DataTable("blank"))
            Return newDS
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates depending on the key: IDGlobalTypes of 0 or below calls AddGlobalTypes,
    ''' anything else calls UpdateGlobalTypes. Returns the record's key on success, and 0 on failure
    ''' or for a Nothing argument. Example: an object with key 0 whose insert yields 42 gets
    ''' IDGlobalTypes set to 42 and returns 42; an object with key 17 returns 17 when the update
    ''' succeeds.
    ''' </summary>
    Public Function SaveGlobalTypes(ByRef objGlobalTypes As Transport.GlobalTypes) As Integer
        Dim rtnVal As Integer = 0
        If objGlobalTypes Is Nothing Then Return rtnVal
        Try
            If objGlobalTypes.IDGlobalTypes <= 0 Then
                ' The object holds baseValue as Double, and CDec converts it to match
                ' AddGlobalTypes. A value outside Decimal's range throws OverflowException, which
                ' is caught below.
                rtnVal = AddGlobalTypes(objGlobalTypes.Title, objGlobalTypes.AuthorizedRoles, objGlobalTypes.Sort, objGlobalTypes.Release, objGlobalTypes.aValue, objGlobalTypes.aNumber, objGlobalTypes.PortalID, objGlobalTypes.Description, objGlobalTypes.DisplayStats, objGlobalTypes.GroupType, objGlobalTypes.imgIcon, objGlobalTypes.Extended, objGlobalTypes.MasterTypeID, objGlobalTypes.imgMedIcon, objGlobalTypes.RatingType, objGlobalTypes.SubGlobalType, CDec(objGlobalTypes.baseValue))

                ' The key is written back even when the insert failed and returned 0. A failed
                ' insert therefore leaves the key at 0, and a later save tries the insert again.
                objGlobalTypes.IDGlobalTypes = rtnVal
            Else
                If UpdateGlobalTypes(objGlobalTypes.IDGlobalTypes, objGlobalTypes.Title, objGlobalTypes.AuthorizedRoles, objGlobalTypes.Sort, objGlobalTypes.Release, objGlobalTypes.aValue, objGlobalTypes.aNumber, objGlobalTypes.PortalID, objGlobalTypes.Description, objGlobalTypes.DisplayStats, objGlobalTypes.GroupType, objGlobalTypes.imgIcon, objGlobalTypes.Extended, objGlobalTypes.MasterTypeID, objGlobalTypes.imgMedIcon, objGlobalTypes.RatingType, objGlobalTypes.SubGlobalType, CDec(objGlobalTypes.baseValue)) Then
                    rtnVal = objGlobalTypes.IDGlobalTypes
                End If
            End If
        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            rtnVal = 0

        End Try

        Return rtnVal
    End Function

    ''' <summary>
    ''' Maps one group's rows onto an array of Transport.GlobalTypes, passing IsSort and ReleaseOnly
    ''' through to GetGlobalTypes. Returns Nothing both for an empty result and after an error, so
    ''' the return value alone does not tell them apart. A NULL in any converted column throws, and
    ''' then the whole call returns Nothing.
    ''' </summary>
    Public Function GetGlobalTypesOBJ(ByVal GroupType As Integer, Optional ByVal PortalId As Integer = -1, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As Transport.GlobalTypes()

        Dim aDC As DataSet
        Dim rtnGlobalTypes As Transport.GlobalTypes()
        Try
            aDC = GetGlobalTypes(GroupType, PortalId, IsSort, ReleaseOnly)


            ' A DataView over the first table with no filter or sort, so it yields rows in the
            ' table's order and its Count equals the row count.
            Dim aDV As New DataView(aDC.Tables(0))

            If aDV.Count > 0 Then
                ' The array is sized to the row count up front, and i fills it in the view's
                ' order.
                ReDim rtnGlobalTypes(aDV.Count - 1)

                Dim rowItem As DataRowView
                Dim i As Integer = 0
                For Each rowItem In aDV
                    rtnGlobalTypes(i) = New Transport.GlobalTypes(CInt(rowItem("IDGlobalTypes")), CStr(rowItem("Title")), CStr(rowItem("AuthorizedRoles")), CInt(rowItem("Sort")), CInt(rowItem("Release")), CStr(rowItem("aValue")), CInt(rowItem("aNumber")), CDate(rowItem("LastUpdated")), CInt(rowItem("PortalID")), CStr(rowItem("Description")), CInt(rowItem("DisplayStats")), CInt(rowItem("GroupType")), CStr(rowItem("imgIcon")), CInt(rowItem("Extended")), CInt(rowItem("MasterTypeID")), CStr(rowItem("imgMedIcon")), CInt(rowItem("RatingType")), CInt(rowItem("SubGlobalType")), CDbl(rowItem("baseValue")))

                    i = i + 1

                Next

                Return rtnGlobalTypes
            Else
                Return Nothing
            End If

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If

            Return Nothing

        End Try


    End Function


    Public Function AddGlobalTypes(ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Integer
        Dim intResponse As Integer

        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddGlobalTypes", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
                New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(parameterIDGlobalTypes)

            Dim parameterTitle As SqlParameter = _
              New SqlParameter("@Title", SqlDbType.NVarChar, 400)
            parameterTitle.Value = Title
            myCommand.Parameters.Add(parameterTitle)

            Dim parameterAuthorizedRoles As SqlParameter = _
              New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(parameterAuthorizedRoles)

            Dim parameterSort As SqlParameter = _
              New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            myCommand.Parameters.Add(parameterSort)

            Dim parameterRelease As SqlParameter = _
              New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameteraValue As SqlParameter = _
              New SqlParameter("@aValue", SqlDbType.NVarChar, 100)
            parameteraValue.Value = aValue
            myCommand.Parameters.Add(parameteraValue)

            Dim parameteraNumber As SqlParameter = _
              New SqlParameter("@aNumber", SqlDbType.Int, 4)
            parameteraNumber.Value = aNumber
            myCommand.Parameters.Add(parameteraNumber)

            Dim parameterLastUpdated As SqlParameter = _
              New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is stamped from the local clock of the machine running this code;
            ' callers cannot supply it.
            parameterLastUpdated.Value = Now()
            myCommand.Parameters.Add(parameterLastUpdated)

            Dim parameterPortalID As SqlParameter = _
              New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            Dim parameterDescription As SqlParameter = _
              New SqlParameter("@Description", SqlDbType.NVarChar, 3000)
            parameterDescription.Value = Description
            myCommand.Parameters.Add(parameterDescription)

            Dim parameterDisplayStats As SqlParameter = _
              New SqlParameter("@DisplayStats", SqlDbType.Int, 4)
            parameterDisplayStats.Value = DisplayStats
            myCommand.Parameters.Add(parameterDisplayStats)

            Dim parameterGroupType As SqlParameter = _
              New SqlParameter("@GroupType", SqlDbType.Int, 4)
            parameterGroupType.Value = GroupType
            myCommand.Parameters.Add(parameterGroupType)

            Dim parameterimgIcon As SqlParameter = _
              New SqlParameter("@imgIcon", SqlDbType.NVarChar, 400)
            ' Example: icons\small\a.gif is sent as icons/small/a.gif. A Nothing imgIcon makes
            ' Replace throw NullReferenceException, which the Catch turns into a 0 result, so
            ' callers pass an empty string for no icon.
            parameterimgIcon.Value = imgIcon.Replace("\", "/")
            myCommand.Parameters.Add(parameterimgIcon)

            Dim parameterExtended As SqlParameter = _
              New SqlParameter("@Extended", SqlDbType.Int, 4)
            parameterExtended.Value = Extended
            myCommand.Parameters.Add(parameterExtended)

            Dim parameterMasterTypeID As SqlParameter = _
              New SqlParameter("@MasterTypeID", SqlDbType.Int, 4)
            parameterMasterTypeID.Value = MasterTypeID
            myCommand.Parameters.Add(parameterMasterTypeID)

            Dim parameterimgMedIcon As SqlParameter = _
              New SqlParameter("@imgMedIcon", SqlDbType.NVarChar, 400)
            parameterimgMedIcon.Value = imgMedIcon.Replace("\", "/")
            myCommand.Parameters.Add(parameterimgMedIcon)

            Dim parameterRatingType As SqlParameter = _
              New SqlParameter("@RatingType", SqlDbType.Int, 4)
            parameterRatingType.Value = RatingType
            myCommand.Parameters.Add(parameterRatingType)

            Dim parameterSubGlobalType As SqlParameter = _
              New SqlParameter("@SubGlobalType", SqlDbType.Int, 4)
            parameterSubGlobalType.Value = SubGlobalType
            myCommand.Parameters.Add(parameterSubGlobalType)

            Dim parameterbaseValue As SqlParameter = _
              New SqlParameter("@baseValue", SqlDbType.Float, 8)
            parameterbaseValue.Value = baseValue
            myCommand.Parameters.Add(parameterbaseValue)


            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()
            ' A NULL key output makes CInt throw, and the Catch turns that into a 0 result.
            intResponse = CInt(parameterIDGlobalTypes.Value)

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            intResponse = 0

        End Try
        Return intResponse

    End Function

    ''' <summary>
    ''' Overwrites every column of the record identified by IDGlobalTypes, applying the same slash
    ''' conversion and LastUpdated stamp as AddGlobalTypes. Returns True whenever the procedure runs
    ''' without an exception, regardless of how many rows changed, and False once an error has been
    ''' raised or published.
    ''' </summary>
    Public Function UpdateGlobalTypes(ByVal IDGlobalTypes As Integer, ByVal Title As String, ByVal AuthorizedRoles As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal aValue As String, ByVal aNumber As Integer, ByVal PortalID As Integer, ByVal Description As String, ByVal DisplayStats As Integer, ByVal GroupType As Integer, ByVal imgIcon As String, ByVal Extended As Integer, ByVal MasterTypeID As Integer, ByVal imgMedIcon As String, ByVal RatingType As Integer, ByVal SubGlobalType As Integer, ByVal baseValue As Decimal) As Boolean

        Dim rtnVal As Boolean = True

        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateGlobalTypes", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
               New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Value = IDGlobalTypes
            myCommand.Parameters.Add(parameterIDGlobalTypes)

            Dim parameterTitle As SqlParameter = _
              New SqlParameter("@Title", SqlDbType.NVarChar, 400)
            parameterTitle.Value = Title
            myCommand.Parameters.Add(parameterTitle)

            Dim parameterAuthorizedRoles As SqlParameter = _
              New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            parameterAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(parameterAuthorizedRoles)

            Dim parameterSort As SqlParameter = _
              New SqlParameter("@Sort", SqlDbType.Int, 4)
            parameterSort.Value = Sort
            myCommand.Parameters.Add(parameterSort)

            Dim parameterRelease As SqlParameter = _
              New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Value = Release
            myCommand.Parameters.Add(parameterRelease)

            Dim parameteraValue As SqlParameter = _
              New SqlParameter("@aValue", SqlDbType.NVarChar, 100)
            parameteraValue.Value = aValue
            myCommand.Parameters.Add(parameteraValue)

            Dim parameteraNumber As SqlParameter = _
              New SqlParameter("@aNumber", SqlDbType.Int, 4)
            parameteraNumber.Value = aNumber
            myCommand.Parameters.Add(parameteraNumber)

            Dim parameterLastUpdated As SqlParameter = _
              New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            parameterLastUpdated.Value = Now()
            myCommand.Parameters.Add(parameterLastUpdated)

            Dim parameterPortalID As SqlParameter = _
              New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalID.Value = PortalID
            myCommand.Parameters.Add(parameterPortalID)

            Dim parameterDescription As SqlParameter = _
              New SqlParameter("@Description", SqlDbType.NVarChar, 3000)
            parameterDescription.Value = Description
            myCommand.Parameters.Add(parameterDescription)

            Dim parameterDisplayStats As SqlParameter = _
              New SqlParameter("@DisplayStats", SqlDbType.Int, 4)
            parameterDisplayStats.Value = DisplayStats
            myCommand.Parameters.Add(parameterDisplayStats)

            Dim parameterGroupType As SqlParameter = _
                New SqlParameter("@GroupType", SqlDbType.Int, 4)
            parameterGroupType.Value = GroupType
            myCommand.Parameters.Add(parameterGroupType)

            Dim parameterimgIcon As SqlParameter = _
              New SqlParameter("@imgIcon", SqlDbType.NVarChar, 400)
            parameterimgIcon.Value = imgIcon.Replace("\", "/")
            myCommand.Parameters.Add(parameterimgIcon)

            Dim parameterExtended As SqlParameter = _
              New SqlParameter("@Extended", SqlDbType.Int, 4)
            parameterExtended.Value = Extended
            myCommand.Parameters.Add(parameterExtended)

            Dim parameterMasterTypeID As SqlParameter = _
              New SqlParameter("@MasterTypeID", SqlDbType.Int, 4)
            parameterMasterTypeID.Value = MasterTypeID
            myCommand.Parameters.Add(parameterMasterTypeID)

            Dim parameterimgMedIcon As SqlParameter = _
              New SqlParameter("@imgMedIcon", SqlDbType.NVarChar, 400)
            parameterimgMedIcon.Value = imgMedIcon.Replace("\", "/")
            myCommand.Parameters.Add(parameterimgMedIcon)

            Dim parameterRatingType As SqlParameter = _
              New SqlParameter("@RatingType", SqlDbType.Int, 4)
            parameterRatingType.Value = RatingType
            myCommand.Parameters.Add(parameterRatingType)

            Dim parameterSubGlobalType As SqlParameter = _
              New SqlParameter("@SubGlobalType", SqlDbType.Int, 4)
            parameterSubGlobalType.Value = SubGlobalType
            myCommand.Parameters.Add(parameterSubGlobalType)

            Dim parameterbaseValue As SqlParameter = _
              New SqlParameter("@baseValue", SqlDbType.Float, 8)
            parameterbaseValue.Value = baseValue
            myCommand.Parameters.Add(parameterbaseValue)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            rtnVal = False

        End Try
        Return rtnVal

    End Function

    Public Function FlipGlobalTypesRelease(ByVal IDGlobalTypes As Integer) As Integer
        Dim rtnVal As Integer
        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipGlobalTypesRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim parameterIDGlobalTypes As SqlParameter = _
               New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
            parameterIDGlobalTypes.Value = IDGlobalTypes
            myCommand.Parameters.Add(parameterIDGlobalTypes)

            Dim parameterRelease As SqlParameter = _
              New SqlParameter("@Release", SqlDbType.Int, 4)
            parameterRelease.Direction = ParameterDirection.Output

            myCommand.Parameters.Add(parameterRelease)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            rtnVal = CInt(parameterRelease.Value)

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            rtnVal = 0

        End Try
        Return rtnVal

    End Function


    ''' <summary>
    ''' Query keyed by a record key rather than a group, with no portal parameter. IsSort and
    ''' ReleaseOnly use the same 1/0 conversion and defaults as the group queries, and exceptions
    ''' propagate.
    ''' </summary>
    Public Function GetGlobalTypesByID(ByVal IDGlobalTypes As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As DataSet
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim adapter As New SqlDataAdapter("lgk_GetGlobalTypesByID", myConnection)
        adapter.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        adapter.SelectCommand.Parameters.Add(parameterIDGlobalTypes)

        Dim parameterIsSort As SqlParameter = _
          New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        adapter.SelectCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
          New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        adapter.SelectCommand.Parameters.Add(parameterReleaseOnly)

        Dim myDataSet As New DataSet
        adapter.Fill(myDataSet)
        myConnection.Close()

        Return myDataSet
    End Function

    ''' <summary>
    ''' Reader form of GetGlobalTypesByID; closing the reader releases the connection opened here.
    ''' </summary>
    Public Function GetGlobalTypesByIDSR(ByVal IDGlobalTypes As Integer, Optional ByVal IsSort As Boolean = False, Optional ByVal ReleaseOnly As Boolean = True) As SqlDataReader
        Dim myConnection As New SqlConnection(Me.ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetGlobalTypesByID", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim parameterIDGlobalTypes As SqlParameter = _
          New SqlParameter("@IDGlobalTypes", SqlDbType.Int, 4)
        parameterIDGlobalTypes.Value = IDGlobalTypes
        myCommand.Parameters.Add(parameterIDGlobalTypes)

        Dim parameterIsSort As SqlParameter = _
            New SqlParameter("@IsSort", SqlDbType.Bit, 4)
        parameterIsSort.Value = Math.Abs(CInt(IsSort))
        myCommand.Parameters.Add(parameterIsSort)

        Dim parameterReleaseOnly As SqlParameter = _
            New SqlParameter("@ReleaseOnly", SqlDbType.Bit, 4)
        parameterReleaseOnly.Value = Math.Abs(CInt(ReleaseOnly))
        myCommand.Parameters.Add(parameterReleaseOnly)

        myConnection.Open()
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

    End Function


    ''' <summary>
    ''' Loads the result of the complete procedure for one portal (-1 by default). It uses the same
    ''' blank-table fallback as GetSingleGlobalTypesDS, so callers reading Tables(0) always find a
    ''' table.
    ''' </summary>
    Public Function GetGlobalTypesCompleteDS(Optional ByVal PortalID As Integer = -1) As DataSet

        Try
            Dim myConnection As New SqlConnection(Me.ConnectionString)
            Dim myCommand As New SqlDataAdapter("lgk_GetGlobalTypesComplete", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim parameterPortalId As SqlParameter = _
              New SqlParameter("@PortalID", SqlDbType.Int, 4)
            parameterPortalId.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(parameterPortalId)


            Dim myDS As New DataSet
            myCommand.Fill(myDS)
            myConnection.Close()
            Return myDS

        Catch objError As System.Exception
            If ThrowErrors Then
                RaiseError(Me, objError)
            Else
                ExceptionManager.Publish(objError)
            End If
            Dim newDS As New DataSet
            newDS.Tables.Add(New DataTable("blank"))
            Return newDS
        End Try
    End Function

End Class
End Namespace
