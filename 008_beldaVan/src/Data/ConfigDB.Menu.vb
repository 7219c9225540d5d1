Imports System.Web
Imports System.Web.Caching
Imports System.Web.Security
Imports System.Data.SqlClient
Imports beldaVan.Core
Imports beldaVan.Core.common
Imports beldaVan.Data
Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support

Namespace Data
    Partial Public Class ConfigDB
		Inherits Data.Base

#Region "config"



        '//  *********************************************************************
        '// ***************************    Begin  Config Logic    *******************************
        '//  *********************************************************************

        Function SetSectionConfig(ByVal PortalID As Integer, ByVal ReturnAddr As String, ByVal SystemAddr As String, ByVal Desktop As String, ByVal Mobile As String, Optional ByRef Context As HttpContext = Nothing, Optional ByRef Application As HttpApplicationState = Nothing) As Sections
            ' system collects each setting under a dotted key such as ConfigName.SettingName, and
            ' it becomes the table handed to Sections; the first value stored under a key is the
            ' one kept.
            Dim system As New Core.Support.InsensitiveHash
            ' Records keys that were already in system when they turned up again, numbered "1",
            ' "2", ... by taking Count + 1 at each insert.
            Dim addonsRightClick As New Core.Support.InsensitiveHash
            ' Holds the Name of each released addon as a key with value 0; a Name repeated among
            ' released rows makes Hashtable.Add throw, which ends in the Catch and a Nothing
            ' result.
            Dim addonsEnabled As New Collections.Hashtable
            Dim list As String
            Dim dr As SqlDataReader

            Try

                ' Stored on the instance before any SetContext call below; the assignment happens
                ' even when Context is Nothing, so it replaces any earlier value.
                mContext = Context
                ' The four start values go in first, so a later row producing one of these keys is
                ' logged in addonsRightClick instead of replacing them.
                system.Add("Return.Address", ReturnAddr)
                system.Add("System.Address", SystemAddr)
                system.Add("Start.Desktop", Desktop)
                system.Add("Start.Mobile", Mobile)

                If Context Is Nothing = False Then
                    ' PortalID is written only when the item is missing or not numeric; an
                    ' existing numeric item such as "7" is kept even if PortalID is 3.
                    If Context.Items.Item("Common.PortalID") Is Nothing = True Then
                        SetContext("Common.PortalID", PortalID, False)
                    ElseIf IsNumeric(Context.Items.Item("Common.PortalID")) = False Then
                        SetContext("Common.PortalID", PortalID, False)
                    End If
                End If


                'Get Addons with their system turned on
                '------------------------------------------------------
                dr = GetConfigByPortalSR(PortalID)
                ' The reader is consumed in a fixed order: addon rows first, then two result sets
                ' skipped unread, then setting rows, then page rows.
                If dr Is Nothing = False Then
                    If dr.HasRows Then
                        While dr.Read()
                            'Needs to know if system is on before loading settings
                            If dr("Release") Then
                                If IsNothing(Context) = False Then SetContext("System.Is" & dr("Name"), True, False)
                                addonsEnabled.Add(dr("Name"), 0)
                            Else
                                If IsNothing(Context) = False Then SetContext("System.Is" & dr("Name"), False, False)
                            End If

                            ' Only the first row per addon sets the flag in system; a repeated
                            ' Name is recorded in addonsRightClick instead, so the first row wins.
                            If system.ContainsKey("System.Is" & dr("Name")) = False Then
                                system.Item("System.Is" & dr("Name")) = CBool(dr("Release"))
                            Else
                                addonsRightClick.Add(CStr(addonsRightClick.Count + 1), CStr("System.Is" & dr("Name")))
                            End If
                        End While
                        ' The full set of released addons is placed in the context once, after
                        ' every addon row has been read.
                        If IsNothing(Context) = False Then SetContext("System.QuickPacks", addonsEnabled, False)

                        ' These two calls step past the second and third result sets without
                        ' reading them, so the settings must come back as the fourth.
                        dr.NextResult()
                        dr.NextResult()


                        If dr Is Nothing = False Then
                            If dr.HasRows Then
                                While dr.Read()
                                    If IsNothing(Context) = False Then

                                        ' cType picks the conversion used for the context only: 1,
                                        ' 8, 10 and 11 become Decimal ("12.5" gives 12.5, "abc"
                                        ' gives -1), 2 becomes a date, 6 becomes a Boolean, and
                                        ' everything else stays text.
                                        Select Case dr("cType")
                                            Case 1, 8, 10, 11
                                                If IsNumeric(dr("SettingValue")) Then
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), CDec(dr("SettingValue")), dr("IsNew"))
                                                Else
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), -1, dr("IsNew"))
                                                End If

                                            Case 2
                                                ' A value that IsDate rejects is replaced by 1
                                                ' January 1970 so the key still exists with a Date
                                                ' value.
                                                If IsDate(dr("SettingValue")) Then
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), CDate(dr("SettingValue")), dr("IsNew"))
                                                Else
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), CDate("1/1/1970"), dr("IsNew"))
                                                End If

                                            ' CBool accepts "True", "False" and numeric text,
                                            ' where any non-zero number gives True; text such as
                                            ' "abc" throws and the Catch stores False instead.
                                            Case 6
                                                Try
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), CBool(dr("SettingValue")), dr("IsNew"))
                                                Catch ex As Exception
                                                    SetContext(dr("ConfigName") & "." & dr("SettingName"), False, dr("IsNew"))
                                                End Try

                                            Case Else
                                                SetContext(dr("ConfigName") & "." & dr("SettingName"), CStr(dr("SettingValue")), dr("IsNew"))
                                        End Select

                                    End If
                                    ' system always gets the raw text whatever cType says, so a
                                    ' Decimal or Date in the context can sit beside a String in
                                    ' system for the same key.
                                    If system.ContainsKey(CStr(dr("ConfigName") & "." & dr("SettingName"))) = False Then
                                        system.Item(CStr(dr("ConfigName") & "." & dr("SettingName"))) = CStr(dr("SettingValue"))
                                    Else
                                        addonsRightClick.Add(CStr(addonsRightClick.Count + 1), CStr(dr("ConfigName") & "." & dr("SettingName")))
                                    End If
                                End While
                            End If
                        End If


                        dr.NextResult()

                        If dr Is Nothing = False Then
                            If dr.HasRows Then
                                ' The next result set lists pages; each row turns into a
                                ' query-string fragment stored under ConfigName.PageName.
                                While dr.Read()
                                    'tab id will be a value and elid will be a value
                                    'ex. tabid=1&elid=2
                                    list = ""

                                    ' For a valid row with tabid 1 and elid 2 this yields
                                    ' "tabid=1&elid=2"; tabid 0 and elid 5 gives "elid=5"; the IIf
                                    ' adds "&" only after something is already in list. An invalid
                                    ' row or one with both IDs not positive gives "".
                                    If dr("IsValid") Then
                                        If dr("tabid") > 0 Then
                                            list = list & IIf(list.Length <> 0, "&", "") & "tabid=" & dr("tabid")
                                        End If

                                        If dr("elid") > 0 Then
                                            list = list & IIf(list.Length <> 0, "&", "") & "elid=" & dr("elid")
                                        End If
                                    Else
                                        'didn't find it
                                        list = ""
                                    End If

                                    If IsNothing(Context) = False Then
                                        SetContext(dr("ConfigName") & "." & dr("PageName"), list, False)
                                    End If

                                    ' As with the settings, a page key already present in system
                                    ' keeps its value and the duplicate is only logged.
                                    If system.ContainsKey(CStr(dr("ConfigName") & "." & dr("PageName"))) = False Then
                                        system.Item(CStr(dr("ConfigName") & "." & dr("PageName"))) = list
                                    Else
                                        addonsRightClick.Add(CStr(addonsRightClick.Count + 1), CStr(dr("ConfigName") & "." & dr("PageName")))
                                    End If
                                End While
                            End If
                        End If
                    End If
                End If
                ' Closes the reader on the normal path; the Catch below closes it when an error
                ' occurs partway through.
                If dr Is Nothing = False Then dr.Close()


                ' Runs after every setting row has been applied, so it overrides what the database
                ' stored: an empty Common.ImageURL becomes "image/", "NONE" becomes "", and other
                ' values or a missing item are left alone.
                If Context Is Nothing = False Then
                    'Make all images with "" path go to default
                    If Context.Items.Item("Common.ImageURL") Is Nothing = False Then
                        If Context.Items.Item("Common.ImageURL") = "" Then
                            SetContext("Common.ImageURL", "image/", False)
                        ElseIf Context.Items.Item("Common.ImageURL") = "NONE" Then
                            SetContext("Common.ImageURL", "", False)
                        End If
                    End If
                End If

                'if the page is being redirected and the context will not yet be updated you get system as a system.  So you will have to 
                'go in manually to get the config settings
                If Context Is Nothing = False Then
                    ' Copies every context item that system lacks, so Sections also sees entries
                    ' set earlier in the request; for shared keys the value already in system is
                    ' kept.
                    For Each i As String In Context.Items.Keys
                        If system.ContainsKey(i) = False Then system.Add(i, Context.Items.Item(i))
                    Next

                    ' The context's cache is passed only when a context exists; without one
                    ' Sections gets Nothing for the cache.
                    Return New Sections(Me.ConnectionString, system, Application, Context.Cache, addonsRightClick)
                Else
                    Return New Sections(Me.ConnectionString, system, Application, Nothing, addonsRightClick)
                End If

            Catch exc As Exception
                ' Any failure, including a conversion error on a row, closes the reader, reports
                ' the exception as ThrowErrors dictates, and makes the method return Nothing.
                If dr Is Nothing = False Then dr.Close()

                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                Return Nothing

            End Try

        End Function

        '//  *********************************************************************
        '// ***************************    END  Config Logic    *******************************
        '//  *********************************************************************


        Function DeleteConfigMenu(ByVal IDConfigMenu As Integer) As Boolean
            ' The result starts as True and becomes False only when an exception reaches the
            ' Catch.
            DeleteConfigMenu = True

            Try

                Dim myConnection As SqlConnection = New SqlConnection(Me.ConnectionString)


                ' Runs the delete procedure with the menu ID as its single Int parameter; the
                ' connection is opened here and the command is handed to ExecuteNonQueryAndClose.
                Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteConfigMenu", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)


                parameterIDConfigMenu.Value = IDConfigMenu
                myCommand.Parameters.Add(parameterIDConfigMenu)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch exc As Exception


                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


                ' After the error has been raised or published the caller gets False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same pattern as DeleteConfigMenu, except the procedure receives both ConfigID and
        ''' PortalID; returns True unless an exception is caught, and then False.
        ''' </summary>
        Function DeleteAllConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer) As Boolean
            DeleteAllConfigMenu = True

            Try

                Dim myConnection As SqlConnection = New SqlConnection(Me.ConnectionString)


                Dim myCommand As SqlCommand = New SqlCommand("lgk_DeleteAllConfigMenu", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)


                parameterConfigID.Value = ConfigID
                myCommand.Parameters.Add(parameterConfigID)

                Dim parameterPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)


                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)

                myConnection.Open()
                ExecuteNonQueryAndClose(myCommand)
            Catch exc As Exception


                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns -1 for a Nothing array, otherwise the count of items whose save produced a
        ''' positive ID; with three items where one save returns 0, the result is 2.
        ''' </summary>
        Function SaveAllConfigMenu(ByRef objConfigMenu() As ConfigMenu) As Integer
            If objConfigMenu Is Nothing Then Return -1

            Dim ConfigMenu As ConfigMenu
            Dim r As Integer = 0

            Try
                ' SaveConfigMenu catches its own errors and returns 0, so a failed item is simply
                ' not counted; an exception that escapes the loop stops it and returns the count
                ' reached so far.
                For Each ConfigMenu In objConfigMenu
                    If SaveConfigMenu(ConfigMenu) > 0 Then
                        r += 1
                    End If
                Next

            Catch exc As Exception
                ' Thrown an Error Message

                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


            End Try
            Return r
        End Function
        ''' <summary>
        ''' Returns a populated ConfigMenu for the first row, or Nothing when the procedure returns
        ''' no row or an error occurs.
        ''' </summary>
        Function GetSingleConfigMenuOBJ(ByVal IDConfigMenu As Integer) As ConfigMenu
            Dim objConfigMenu As ConfigMenu
            Try
                Dim myConnection As SqlConnection = New SqlConnection(Me.ConnectionString)


                Dim myCommand As SqlCommand = New SqlCommand("lgk_GetSingleConfigMenu", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)


                parameterIDConfigMenu.Value = IDConfigMenu
                myCommand.Parameters.Add(parameterIDConfigMenu)


                myConnection.Open()
                ' Execute the command and place this into a
                ' SqlDataReader
                Dim result As SqlDataReader
                ' CloseConnection ties the connection to the reader, so closing the reader in the
                ' Finally block also closes the connection.
                result = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
                Try

                    ' If we get a row, then create and populate the
                    ' objConfigMenu instance with its
                    ' properties from the database table

                    If Not (result Is Nothing) Then
                        If result.Read() Then


                            objConfigMenu = New ConfigMenu
                            ' Columns are assigned directly, so a NULL in any of them fails the
                            ' conversion, and the Catch reports it and returns Nothing.
                            objConfigMenu.IDConfigMenu = result.Item("IDConfigMenu")
                            objConfigMenu.ConfigID = result.Item("ConfigID")
                            objConfigMenu.PortalID = result.Item("PortalID")
                            objConfigMenu.Title = result.Item("Title")
                            objConfigMenu.Name = result.Item("Name")
                            objConfigMenu.GroupName = result.Item("GroupName")
                            objConfigMenu.imgMenu = result.Item("imgMenu")
                            objConfigMenu.urlMenu = result.Item("urlMenu")
                            objConfigMenu.UserDataString = result.Item("UserDataString")
                            objConfigMenu.Description = result.Item("Description")
                            objConfigMenu.Release = result.Item("Release")
                            objConfigMenu.LastUpdated = result.Item("LastUpdated")
                            objConfigMenu.ConfigFileID = result.Item("ConfigFileID")
                        End If
                    End If
                Finally
                    If Not (result Is Nothing) Then result.Close()
                End Try

            Catch exc As Exception


                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If
                ' Any failure discards a partly filled object, so callers never receive half a
                ' record.
                objConfigMenu = Nothing


            End Try
            Return objConfigMenu

        End Function

        ''' <summary>
        ''' Same procedure as GetSingleConfigMenuOBJ, but the rows are returned as a DataSet filled
        ''' by the adapter.
        ''' </summary>
        Function GetSingleConfigMenuDS(ByVal IDConfigMenu As Integer) As DataSet
            Try
                Dim myConnection As SqlConnection = New SqlConnection(Me.ConnectionString)


                Dim myDataAdapter As SqlDataAdapter = New SqlDataAdapter("lgk_GetSingleConfigMenu", myConnection)

                myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim parameterIDConfigMenu As SqlParameter = New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)


                parameterIDConfigMenu.Value = IDConfigMenu
                myDataAdapter.SelectCommand.Parameters.Add(parameterIDConfigMenu)

                ' Create and Fill the DataSet
                Dim result As New DataSet()
                myDataAdapter.Fill(result)
                ' Close the connection
                myConnection.Close()
                Return result

            Catch exc As Exception


                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


                ' On error the caller still gets a DataSet with one empty table named "blank", so
                ' code that reads Tables(0) finds a table with no rows.
                Dim result As New DataSet()
                result.Tables.Add(New DataTable("blank"))
                Return result

            End Try

        End Function

        ''' <summary>
        ''' Returns the saved record's ID, or 0 when the object is Nothing, the update reports
        ''' False, or an exception occurs.
        ''' </summary>
        Function SaveConfigMenu(ByRef objConfigMenu As ConfigMenu) As Integer
            Dim result As Integer = 0

            If objConfigMenu Is Nothing Then Return result

            Try
                ' Update the ConfigMenu if its ID is greater than 
                ' 0, otherwise add it to the database
                If objConfigMenu.IDConfigMenu <= 0 Then
                    result = Me.AddConfigMenu( _
                    objConfigMenu.ConfigID, _
                    objConfigMenu.PortalID, _
                    objConfigMenu.Title, _
                    objConfigMenu.Name, _
                    objConfigMenu.GroupName, _
                    objConfigMenu.imgMenu, _
                    objConfigMenu.urlMenu, _
                    objConfigMenu.UserDataString, _
                    objConfigMenu.Description, _
                    objConfigMenu.Release, _
                    objConfigMenu.ConfigFileID _
                    )
                    objConfigMenu.IDConfigMenu = result
                Else
                    If Me.UpdateConfigMenu( _
                    objConfigMenu.IDConfigMenu, _
                    objConfigMenu.ConfigID, _
                    objConfigMenu.PortalID, _
                    objConfigMenu.Title, _
                    objConfigMenu.Name, _
                    objConfigMenu.GroupName, _
                    objConfigMenu.imgMenu, _
                    objConfigMenu.urlMenu, _
                    objConfigMenu.UserDataString, _
                    objConfigMenu.Description, _
                    objConfigMenu.Release, _
                    objConfigMenu.ConfigFileID _
                    ) Then
                        ' An existing record returns its own ID only when UpdateConfigMenu reports
                        ' True; otherwise result stays 0.
                        result = objConfigMenu.IDConfigMenu
                    End If
                End If
            Catch exc As Exception
                ' Thrown an Error Message
                If ThrowErrors Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


                Return 0
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Inserts one menu row and returns the ID the procedure writes to its output parameter, or
        ''' 0 on failure.
        ''' </summary>
        Function AddConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, _
        ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, _
        ByVal ConfigFileID As Integer) As Integer

            Try
                Dim myConnection As SqlConnection = New SqlConnection(Me.ConnectionString)


                Dim myCommand As SqlCommand = New SqlCommand("lgk_AddConfigMenu", myConnection)

                myCommand.CommandType = CommandType.StoredProcedure


                ' @IDConfigMenu is output only; no value is sent, and the procedure fills it with
                ' the new row's ID.
                Dim parameterIDConfigMenu As SqlParameter = _
                      New SqlParameter("@IDConfigMenu", SqlDbType.Int, 4)
                parameterIDConfigMenu.Direction = _
                      ParameterDirection.Output
                myCommand.Parameters.Add(parameterIDConfigMenu)

                Dim parameterConfigID As SqlParameter = New SqlParameter("@ConfigID", SqlDbType.Int, 4)
                parameterConfigID.Value = ConfigID
                myCommand.Parameters.Add(parameterConfigID)


                Dim parameterPortalID As SqlParameter = New SqlParameter("@PortalID", SqlDbType.Int, 4)
                parameterPortalID.Value = PortalID
                myCommand.Parameters.Add(parameterPortalID)


                ' The NVarChar sizes set the longest text sent for each field: 150 for Title and
                ' GroupName, 50 for Name and UserDataString, 400 for imgMenu, urlMenu and
                ' Description.
                Dim parameterTitle As SqlParameter = New SqlParameter("@Title", SqlDbType.NVarChar, 150)
                parameterTitle.Value = Title
                myCommand.Parameters.Add(parameterTitle)


                Dim parameterName As SqlParameter = New SqlParameter("@Name", SqlDbType.NVarChar, 50)
                parameterName.Value = Name
                myCommand.Parameters.Add(parameterName)


                Dim parameterGroupName As SqlParameter = New SqlParameter("@GroupName", SqlDbType.NVarChar, 150)
                parameterGroupName.Value = GroupName
                myCommand.Parameters.Add(parameterGroupName)


                Dim parameterimgMenu As SqlParameter = New SqlParameter("@imgMenu", SqlDbType.NVarChar, 400)
                parameterimgMenu.Value = imgMenu
                myCommand.Parameters.Add(parameterimgMenu)


                Dim parameterurlMenu As SqlParameter = New SqlParameter("@urlMenu", SqlDbType.NVarChar, 400)
                parameterurlMenu.Value = urlMenu
                myCommand.Parameters.Add(parameterurlMenu)


                Dim parameterUserDataString As SqlParameter = New SqlParameter("@UserDataString", SqlDbType.NVarChar, 50)
                parameterUserDataString.Value = UserDataString
                myCommand.Parameters.Add(parameterUserDataString)


                Dim parameterDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 400)
                parameterDescription.Value = Description
                myCommand.Parameters.Add(parameterDescription)


                Dim parameterRelease As SqlParameter = New SqlParameter("@Release", SqlDbType.Int, 4)
                parameterRelease.Value = Release
                myCommand.Parameters.Add(parameterRelease)


                Dim parameterLastUpdated As SqlParameter = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated comes from the web server's clock at call time, not from the caller,
                ' so an insert always stamps the current time.
                parameterLastUpdated.Value = Now()
                myCommand.Parameters.Add(parameterLastUpdated)


                Dim parameterConfigFileID As SqlParameter = New SqlParameter("@ConfigFileID", SqlDbType.Int, 4)
                parameterConfigFileID.Value = ConfigFileID
                myCommand.Parameters.Add(parameterConfigFileID)


                myConnection.Open()
                ' The output value is only available after the command has run; it is converted to
                ' Integer on return, and if the procedure leaves it NULL the conversion throws and
                ' the method returns 0.
                ExecuteNonQueryAndClose(myCommand)

                ' Return the value generated by the Stored Procedure
                Return parameterIDConfigMenu.Value

            Catch exc As Exception


                If ThrowErrors = True Then
                    RaiseError(Me, exc)
                Else
                    ExceptionManager.Publish(exc)
                End If


                ' 0 marks failure: SaveConfigMenu passes it on, and SaveAllConfigMenu does not
                ' count the item.
                Return 0
            End Try
        End Function

#End Region


    End Class
End Namespace
