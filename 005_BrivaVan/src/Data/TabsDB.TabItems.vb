' Reads and writes tab item rows through stored procedures, using the connection string and error
' flag inherited from the base class. Reads come in three shapes over the same procedures: typed
' TabItem objects, DataSets, and open SqlDataReaders. SaveTabItem looks at the item's key and
' sends it either to AddTabItem or to UpdateTabItem, so those two must keep the same parameter
' list. Failures are published and turned into plain return values: Nothing, 0, False, or a
' DataSet holding one empty table named "blank". Some methods first check ThrowErrors and hand the
' exception to RaiseError; the others always publish.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Common

Namespace Data

    Partial Public Class TabsDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Reads one tab item by key and copies every column into a new TabItem. Returns Nothing
        ''' when no row matches, because retItem is a reference local that is only assigned inside
        ''' the Read branch. Errors are always published here; ThrowErrors is not checked.
        ''' </summary>
        Public Function GetSingleTabItemOBJ(ByVal IDTabItem As Integer) As BrivaVan.Transport.TabItem
            Dim retItem As BrivaVan.Transport.TabItem
            ' Declared outside the Try so that both the normal path and the catch can close it.
            Dim myR As SqlDataReader = Nothing

            Try
                ' The connection is not closed directly in this method. It is closed by closing
                ' the reader, which was opened with CloseConnection.
                Dim cnTemp As New SqlConnection(mConnection)
                Dim cmdTemp As New SqlCommand("lgk_GetSingleTabItem", cnTemp)

                cmdTemp.CommandType = CommandType.StoredProcedure
                With cmdTemp.Parameters
                    Dim parIDTabItem As New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                    parIDTabItem.Value = IDTabItem
                    .Add(parIDTabItem)
                End With

                cnTemp.Open()
                ' CloseConnection ties the connection's lifetime to the reader, so each Close call
                ' on myR below also releases the connection.
                myR = cmdTemp.ExecuteReader(CommandBehavior.CloseConnection)
                If Not myR Is Nothing Then

                    ' Only the first row is read; if the procedure returned more than one row, the
                    ' rest are ignored.
                    If myR.Read Then
                        ' retItem is set before the columns are copied. If a later column fails to
                        ' convert, the exception is published and the catch resets retItem, so
                        ' Nothing is returned instead of a partly filled item.
                        retItem = New BrivaVan.Transport.TabItem
                            retItem.IDTabItem = myR("IDTabItem")
                            retItem.TabID = myR("TabID")
                            retItem.Title = myR("Title")
                            retItem.Sort = myR("Sort")
                            retItem.TabType = myR("TabType")
                            retItem.TabItemID = myR("TabItemID")
                            retItem.tIcon = myR("tIcon")
                            retItem.tIconOn = myR("tIconOn")
                            retItem.tImage = myR("tImage")
                            retItem.tImageOn = myR("tImageOn")
                            retItem.tURL = myR("tURL")
                            retItem.AuthorizedRoles = myR("AuthorizedRoles")
                            retItem.tInternal = myR("tInternal")
                            retItem.tTabID = myR("tTabID")
                            retItem.tElementsID = myR("tElementsID")
                            retItem.tPortalID = myR("tPortalID")
                            retItem.AppendVars = myR("AppendVars")
                            retItem.Release = myR("Release")
                            retItem.LastUpdated = myR("LastUpdated")
                            retItem.RequireLogin = myR("RequireLogin")
                            retItem.ItemCssOff = myR("ItemCssOff")
                            retItem.ItemCssOn = myR("ItemCssOn")
                            retItem.urlTarget = myR("urlTarget")
                    End If
                End If
                ' Closes the reader on the normal path, including when no row was found, so the
                ' connection is released either way.
                If Not myR Is Nothing Then
                    myR.Close()
                End If

            Catch ex As Exception
                ' If the reader failed to open, myR is still Nothing and only the publish step
                ' runs.
                retItem = Nothing
                If Not myR Is Nothing Then
                    myR.Close()
                End If
                ExceptionManager.Publish(ex)
            End Try

            ' Callers get either a fully filled item or Nothing. Nothing covers both "no such key"
            ' and "an error was published", so callers cannot tell the two apart.
            Return retItem

        End Function

        ''' <summary>
        ''' Same procedure as GetSingleTabItemOBJ, but the rows come back as an untyped DataSet. On
        ''' failure it returns a DataSet whose Tables(0) exists but is empty, so callers can index
        ''' Tables(0) without a null check.
        ''' </summary>
        Public Function GetSingleTabItemDS(ByVal IDTabItem As Integer) As DataSet

            Try
                Dim cnTemp As New SqlConnection(mConnection)
                ' The adapter's SelectCommand carries the procedure name and the parameter; Fill
                ' runs it.
                Dim cmdTemp As New SqlDataAdapter("lgk_GetSingleTabItem", cnTemp)

                cmdTemp.SelectCommand.CommandType = CommandType.StoredProcedure
                With cmdTemp.SelectCommand.Parameters
                    Dim parIDTabItem As New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                    parIDTabItem.Value = IDTabItem
                    .Add(parIDTabItem)
                End With

                Dim dsTemp As New DataSet
                ' Fill opens the closed connection itself and closes it again when it finishes, so
                ' the explicit Close after it finds the connection already closed.
                cmdTemp.Fill(dsTemp)
                cnTemp.Close()

                Return dsTemp

            Catch ex As Exception
                ExceptionManager.Publish(ex)

                Dim dsTemp As New DataSet
                ' The placeholder table named "blank" gives callers zero rows instead of a missing
                ' table, so a check such as Rows.Count or a DataView over Tables(0) still works.
                dsTemp.Tables.Add(New DataTable("blank"))

                Return dsTemp
            End Try

        End Function

        ''' <summary>
        ''' Saves an item by inserting or updating it, based on its key. Returns the item's key on
        ''' success and 0 on any failure, including a Nothing argument. An item with a non-positive
        ''' IDTabItem is treated as new.
        ''' </summary>
        Public Function SaveTabItem(ByRef objTabItem As BrivaVan.Transport.TabItem) As Integer

            Dim intKey As Integer = 0
            ' A Nothing item is rejected before any database work, so 0 is returned without
            ' publishing anything.
            If objTabItem Is Nothing Then
                Return intKey
            End If

            Try
                ' Example: an item with IDTabItem 0 goes to AddTabItem. An item with IDTabItem 12
                ' goes to UpdateTabItem with key 12.
                If objTabItem.IDTabItem <= 0 Then
                        ' LastUpdated is not passed. AddTabItem stamps the row with the current
                        ' date itself, and the object's LastUpdated property is left unchanged.
                        intKey = Me.AddTabItem( objTabItem.TabID , objTabItem.Title , objTabItem.Sort , objTabItem.TabType , objTabItem.TabItemID , objTabItem.tIcon , objTabItem.tIconOn , objTabItem.tImage , objTabItem.tImageOn , objTabItem.tURL , objTabItem.AuthorizedRoles , objTabItem.tInternal , objTabItem.tTabID , objTabItem.tElementsID , objTabItem.tPortalID , objTabItem.AppendVars , objTabItem.Release , objTabItem.RequireLogin , objTabItem.ItemCssOff , objTabItem.ItemCssOn , objTabItem.urlTarget   )
                           ' The new key is written back into the caller's object. If AddTabItem
                           ' failed it returned 0, so the object keeps a key of 0 and a later save
                           ' will try to insert it again.
                           objTabItem.IDTabItem = intKey
                Else
                        Dim blnSuccess As Boolean = Me.UpdateTabItem( objTabItem.IDTabItem , objTabItem.TabID , objTabItem.Title , objTabItem.Sort , objTabItem.TabType , objTabItem.TabItemID , objTabItem.tIcon , objTabItem.tIconOn , objTabItem.tImage , objTabItem.tImageOn , objTabItem.tURL , objTabItem.AuthorizedRoles , objTabItem.tInternal , objTabItem.tTabID , objTabItem.tElementsID , objTabItem.tPortalID , objTabItem.AppendVars , objTabItem.Release , objTabItem.RequireLogin , objTabItem.ItemCssOff , objTabItem.ItemCssOn , objTabItem.urlTarget   )
                        ' Success here only means UpdateTabItem caught no exception. The key is
                        ' then echoed back, e.g. 12 in, 12 out; on failure intKey stays 0.
                        If blnSuccess Then intKey = objTabItem.IDTabItem
                End If

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Covers exceptions thrown while reading the item's properties. AddTabItem and
                ' UpdateTabItem catch their own database errors.
                intKey = 0
            End Try


            Return intKey

        End Function

        ''' <summary>
        ''' Builds a TabItem array for one tab by reusing GetTabItemDS, with ShowAll passed through
        ''' unchanged. No rows, or a failed load (the "blank" table has no rows), gives Nothing
        ''' rather than an empty array, so callers must check for Nothing before looping.
        ''' </summary>
        Public Function GetTabItemOBJ(ByVal TabID As Integer, Optional ByVal ShowAll As Boolean = False) As BrivaVan.Transport.TabItem()

            Try
                Dim dsTemp As DataSet = GetTabItemDS(TabID,ShowAll)
                Dim dvTemp As New DataView(dsTemp.Tables(0))

                If dvTemp.Count > 0 Then

                    ' VB arrays are declared by upper bound, so for 3 rows this creates slots 0 to
                    ' 2, one per row.
                    Dim myObjs(dvTemp.Count - 1) As BrivaVan.Transport.TabItem

                    Dim myItem As DataRowView
                    Dim i As Integer = 0
                    For Each myItem In dvTemp
                        ' Values are passed by position, so their order must match the TabItem
                        ' constructor's parameter order exactly. Each value is converted
                        ' implicitly to the matching parameter type, and a DBNull in a column
                        ' fails that conversion and drops to the catch.
                        myObjs(i) = New BrivaVan.Transport.TabItem( _
                             myItem("IDTabItem"), myItem("TabID"), myItem("Title"), myItem("Sort"), myItem("TabType"), myItem("TabItemID"), myItem("tIcon"), myItem("tIconOn"), myItem("tImage"), myItem("tImageOn"), myItem("tURL"), myItem("AuthorizedRoles"), myItem("tInternal"), myItem("tTabID"), myItem("tElementsID"), myItem("tPortalID"), myItem("AppendVars"), myItem("Release"), myItem("LastUpdated"), myItem("RequireLogin"), myItem("ItemCssOff"), myItem("ItemCssOn"), myItem("urlTarget")  )
                        i += 1
                    Next
                    Return myObjs

                Else
                    Return Nothing
                End If

            Catch ex As Exception
                ' With ThrowErrors set, the exception goes to RaiseError instead of being
                ' published. If RaiseError returns normally, the method still falls through to
                ' return Nothing.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

        Public Function AddTabItem( _
            ByVal TabID As Integer, _
            ByVal Title As string, _
            ByVal Sort As Integer, _
            ByVal TabType As Integer, _
            ByVal TabItemID As Integer, _
            ByVal tIcon As string, _
            ByVal tIconOn As string, _
            ByVal tImage As string, _
            ByVal tImageOn As string, _
            ByVal tURL As string, _
            ByVal AuthorizedRoles As string, _
            ByVal tInternal As Boolean, _
            ByVal tTabID As Integer, _
            ByVal tElementsID As Integer, _
            ByVal tPortalID As Integer, _
            ByVal AppendVars As string, _
            ByVal Release As Integer, _
            ByVal RequireLogin As Integer, _
            ByVal ItemCssOff As string, _
            ByVal ItemCssOn As string, _
            ByVal urlTarget As string  _
            ) As Integer

            ' Starts at 0 and stays 0 if an exception is raised before the output value is read.
            Dim intKey As Integer

            Try
                Dim cn As New SqlConnection(mConnection)
                Dim cmdToExecute As SqlCommand = _
                        New SqlCommand("lgk_AddTabItem", cn)

                cmdToExecute.CommandType = CommandType.StoredProcedure

                'Add Paramenters
                Dim parIDTabItem As New SqlParameter
                With cmdToExecute.Parameters

                        ' An output parameter sends no value in; the procedure fills it in, and it
                        ' is read after the command has run.
                        parIDTabItem = New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                        parIDTabItem.Direction = ParameterDirection.Output
                        .Add(parIDTabItem)
                            Dim parTabID As New SqlParameter
                            parTabID = new SqlParameter("@TabID", SqlDbType.Int, 4)
                            parTabID.Value = TabID
                            .Add(parTabID)
                            Dim parTitle As New SqlParameter
                            ' The Size arguments on string parameters set the declared length sent
                            ' to the procedure: 150 for titles and append vars, 400 for icon,
                            ' image and URL fields, 500 for roles, 50 for CSS classes and target.
                            parTitle = new SqlParameter("@Title", SqlDbType.NVarChar, 150)
                            parTitle.Value = Title
                            .Add(parTitle)
                            Dim parSort As New SqlParameter
                            parSort = new SqlParameter("@Sort", SqlDbType.Int, 4)
                            parSort.Value = Sort
                            .Add(parSort)
                            Dim parTabType As New SqlParameter
                            parTabType = new SqlParameter("@TabType", SqlDbType.Int, 4)
                            parTabType.Value = TabType
                            .Add(parTabType)
                            Dim parTabItemID As New SqlParameter
                            parTabItemID = new SqlParameter("@TabItemID", SqlDbType.Int, 4)
                            parTabItemID.Value = TabItemID
                            .Add(parTabItemID)
                            Dim partIcon As New SqlParameter
                            partIcon = new SqlParameter("@tIcon", SqlDbType.NVarChar, 400)
                            partIcon.Value = tIcon
                            .Add(partIcon)
                            Dim partIconOn As New SqlParameter
                            partIconOn = new SqlParameter("@tIconOn", SqlDbType.NVarChar, 400)
                            partIconOn.Value = tIconOn
                            .Add(partIconOn)
                            Dim partImage As New SqlParameter
                            partImage = new SqlParameter("@tImage", SqlDbType.NVarChar, 400)
                            partImage.Value = tImage
                            .Add(partImage)
                            Dim partImageOn As New SqlParameter
                            partImageOn = new SqlParameter("@tImageOn", SqlDbType.NVarChar, 400)
                            partImageOn.Value = tImageOn
                            .Add(partImageOn)
                            Dim partURL As New SqlParameter
                            partURL = new SqlParameter("@tURL", SqlDbType.NVarChar, 400)
                            partURL.Value = tURL
                            .Add(partURL)
                            Dim parAuthorizedRoles As New SqlParameter
                            parAuthorizedRoles = new SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                            parAuthorizedRoles.Value = AuthorizedRoles
                            .Add(parAuthorizedRoles)
                            Dim partInternal As New SqlParameter
                            partInternal = new SqlParameter("@tInternal", SqlDbType.Bit, 1)
                            ' In VB, CInt(True) is -1 and CInt(False) is 0. Math.Abs turns these
                            ' into 1 and 0 for the Bit parameter.
                            partInternal.Value = Math.Abs(CInt(tInternal))
                            .Add(partInternal)
                            Dim parttabID As New SqlParameter
                            parttabID = new SqlParameter("@tTabID", SqlDbType.Int, 4)
                            parttabID.Value = tTabID
                            .Add(parttabID)
                            Dim parElementsID As New SqlParameter
                            parElementsID = new SqlParameter("@tElementsID", SqlDbType.Int, 4)
                            parElementsID.Value = tElementsID
                            .Add(parElementsID)
                            Dim parttPortalID As New SqlParameter
                            parttPortalID = new SqlParameter("@tPortalID", SqlDbType.Int, 4)
                            parttPortalID.Value = tPortalID
                            .Add(parttPortalID)
                            Dim parAppendVars As New SqlParameter
                            parAppendVars = new SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                            parAppendVars.Value = AppendVars
                            .Add(parAppendVars)
                            Dim parRelease As New SqlParameter
                            parRelease = new SqlParameter("@Release", SqlDbType.Int, 4)
                            parRelease.Value = Release
                            .Add(parRelease)
                            Dim parLastUpdated As New SqlParameter
                            parLastUpdated = new SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                            ' Date.Today carries the current date with the time at midnight, so
                            ' two saves on the same day store the same LastUpdated value.
                            parLastUpdated.Value = Date.Today
                            .Add(parLastUpdated)
                            Dim parRequireLogin As New SqlParameter
                            parRequireLogin = new SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                            parRequireLogin.Value = RequireLogin
                            .Add(parRequireLogin)
                            Dim parItemCssOff As New SqlParameter
                            parItemCssOff = new SqlParameter("@ItemCssOff", SqlDbType.NVarChar, 50)
                            parItemCssOff.Value = ItemCssOff
                            .Add(parItemCssOff)
                            Dim parItemCssOn As New SqlParameter
                            parItemCssOn = new SqlParameter("@ItemCssOn", SqlDbType.NVarChar, 50)
                            parItemCssOn.Value = ItemCssOn
                            .Add(parItemCssOn)
                            Dim parurlTarget As New SqlParameter
                            parurlTarget = new SqlParameter("@urlTarget", SqlDbType.NVarChar, 50)
                            parurlTarget.Value = urlTarget
                            .Add(parurlTarget)

                    End With

                'Open connection.
                cn.Open()

                'Execute query.
                ExecuteNonQueryAndClose(cmdToExecute)

                ' Read after execution so the value set by the procedure is available. If the
                ' procedure left it as DBNull, CInt throws, and the catch returns 0.
                intKey = CInt(parIDTabItem.Value)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Zero is the failure value SaveTabItem relies on, since it treats keys of 0 or
                ' below as "not saved".
                intKey = 0
            End Try


            Return intKey
        End Function

        ''' <summary>
        ''' Overwrites every column of the row identified by IDTabItem and stamps LastUpdated with
        ''' today's date. Returns False only when an exception was caught; the number of rows
        ''' affected is not checked.
        ''' </summary>
        Public Function UpdateTabItem( _
            ByVal IDTabItem As Integer, _
            ByVal TabID As Integer, _
            ByVal Title As string, _
            ByVal Sort As Integer, _
            ByVal TabType As Integer, _
            ByVal TabItemID As Integer, _
            ByVal tIcon As string, _
            ByVal tIconOn As string, _
            ByVal tImage As string, _
            ByVal tImageOn As string, _
            ByVal tURL As string, _
            ByVal AuthorizedRoles As string, _
            ByVal tInternal As Boolean, _
            ByVal tTabID As Integer, _
            ByVal tElementsID As Integer, _
            ByVal tPortalID As Integer, _
            ByVal AppendVars As string, _
            ByVal Release As Integer, _
            ByVal RequireLogin As Integer, _
            ByVal ItemCssOff As string, _
            ByVal ItemCssOn As string, _
            ByVal urlTarget As string  _
            ) As Boolean

            ' Starts True and only becomes False in the catch, so a run without exceptions counts
            ' as success.
            Dim blnSuccess As Boolean = True

            Try
                Dim cn As New SqlConnection(mConnection)
                Dim cmdToExecute As SqlCommand = _
                        New SqlCommand("lgk_UpdateTabItem", cn)

                cmdToExecute.CommandType = CommandType.StoredProcedure

                'Add Paramenters
                With cmdToExecute.Parameters

                        Dim parIDTabItem As New SqlParameter
                        parIDTabItem = New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                        parIDTabItem.Value = IDTabItem
                        .Add(parIDTabItem)
                            Dim parTabID As New SqlParameter
                            parTabID = new SqlParameter("@TabID", SqlDbType.Int, 4)
                            parTabID.Value = TabID
                            .Add(parTabID)
                            Dim parTitle As New SqlParameter
                            parTitle = new SqlParameter("@Title", SqlDbType.NVarChar, 150)
                            parTitle.Value = Title
                            .Add(parTitle)
                            Dim parSort As New SqlParameter
                            parSort = new SqlParameter("@Sort", SqlDbType.Int, 4)
                            parSort.Value = Sort
                            .Add(parSort)
                            Dim parTabType As New SqlParameter
                            parTabType = new SqlParameter("@TabType", SqlDbType.Int, 4)
                            parTabType.Value = TabType
                            .Add(parTabType)
                            Dim parTabItemID As New SqlParameter
                            parTabItemID = new SqlParameter("@TabItemID", SqlDbType.Int, 4)
                            parTabItemID.Value = TabItemID
                            .Add(parTabItemID)
                            Dim partIcon As New SqlParameter
                            partIcon = new SqlParameter("@tIcon", SqlDbType.NVarChar, 400)
                            partIcon.Value = tIcon
                            .Add(partIcon)
                            Dim partIconOn As New SqlParameter
                            partIconOn = new SqlParameter("@tIconOn", SqlDbType.NVarChar, 400)
                            partIconOn.Value = tIconOn
                            .Add(partIconOn)
                            Dim partImage As New SqlParameter
                            partImage = new SqlParameter("@tImage", SqlDbType.NVarChar, 400)
                            partImage.Value = tImage
                            .Add(partImage)
                            Dim partImageOn As New SqlParameter
                            partImageOn = new SqlParameter("@tImageOn", SqlDbType.NVarChar, 400)
                            partImageOn.Value = tImageOn
                            .Add(partImageOn)
                            Dim partURL As New SqlParameter
                            partURL = new SqlParameter("@tURL", SqlDbType.NVarChar, 400)
                            partURL.Value = tURL
                            .Add(partURL)
                            Dim parAuthorizedRoles As New SqlParameter
                            parAuthorizedRoles = new SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
                            parAuthorizedRoles.Value = AuthorizedRoles
                            .Add(parAuthorizedRoles)
                            Dim partInternal As New SqlParameter
                            partInternal = new SqlParameter("@tInternal", SqlDbType.Bit, 1)
                            ' Same Boolean-to-bit conversion as in AddTabItem: True gives Abs(-1)
                            ' = 1 and False gives 0.
                            partInternal.Value = Math.Abs(CInt(tInternal))
                            .Add(partInternal)
                            Dim parttabID As New SqlParameter
                            parttabID = new SqlParameter("@tTabID", SqlDbType.Int, 4)
                            parttabID.Value = tTabID
                            .Add(parttabID)
                            Dim parElementsID As New SqlParameter
                            parElementsID = new SqlParameter("@tElementsID", SqlDbType.Int, 4)
                            parElementsID.Value = tElementsID
                            .Add(parElementsID)
                            Dim parttPortalID As New SqlParameter
                            parttPortalID = new SqlParameter("@tPortalID", SqlDbType.Int, 4)
                            parttPortalID.Value = tPortalID
                            .Add(parttPortalID)
                            Dim parAppendVars As New SqlParameter
                            parAppendVars = new SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
                            parAppendVars.Value = AppendVars
                            .Add(parAppendVars)
                            Dim parRelease As New SqlParameter
                            parRelease = new SqlParameter("@Release", SqlDbType.Int, 4)
                            parRelease.Value = Release
                            .Add(parRelease)
                            Dim parLastUpdated As New SqlParameter
                            parLastUpdated = new SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                            ' The caller's LastUpdated value is never used; every update records
                            ' today's date.
                            parLastUpdated.Value = Date.Today
                            .Add(parLastUpdated)
                            Dim parRequireLogin As New SqlParameter
                            parRequireLogin = new SqlParameter("@RequireLogin", SqlDbType.Int, 4)
                            parRequireLogin.Value = RequireLogin
                            .Add(parRequireLogin)
                            Dim parItemCssOff As New SqlParameter
                            parItemCssOff = new SqlParameter("@ItemCssOff", SqlDbType.NVarChar, 50)
                            parItemCssOff.Value = ItemCssOff
                            .Add(parItemCssOff)
                            Dim parItemCssOn As New SqlParameter
                            parItemCssOn = new SqlParameter("@ItemCssOn", SqlDbType.NVarChar, 50)
                            parItemCssOn.Value = ItemCssOn
                            .Add(parItemCssOn)

                            Dim parurlTarget As New SqlParameter
                            parurlTarget = new SqlParameter("@urlTarget", SqlDbType.NVarChar, 50)
                            parurlTarget.Value = urlTarget
                            .Add(parurlTarget)

                End With

                'Open connection.
                cn.Open()

                'Execute query.
                ExecuteNonQueryAndClose(cmdToExecute)

            Catch ex As Exception
                ExceptionManager.Publish(ex)
                ' Errors here are always published and reported as False; ThrowErrors is not
                ' checked.
                blnSuccess = False
            End Try


            Return blnSuccess

        End Function

        Public Function FlipTabItemRelease(ByVal IDTabItem As Integer) As Integer

            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_FlipTabItemRelease", cn)

                cmdToExecute.CommandType = CommandType.StoredProcedure

                'Add Paramenters
                Dim parRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
                With cmdToExecute.Parameters
                    Dim parIDTabItem As New SqlParameter
                    parIDTabItem = new SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                    parIDTabItem.Value = IDTabItem
                    .Add(parIDTabItem)

                    ' @Release is declared outside the With block so that its value can still be
                    ' read after the command has run.
                    parRelease.Direction = ParameterDirection.Output
                    .Add(parRelease)


                End With

                'Open connection.
                cn.Open()

                'Execute query.
                ExecuteNonQueryAndClose(cmdToExecute)

                ' The output value is converted to Integer on return. A DBNull here fails that
                ' conversion inside the Try and ends in the catch.
                Return parRelease.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Reached when RaiseError returns, or after the exception has been published.
                Return 0
            End Try

        End Function

        Public function CopyTabItem(ByVal IDTabItem As Integer) As Integer

            Try

                Dim cn As New SqlConnection(mConnection)
                Dim cmdToExecute As SqlCommand = New SqlCommand("lgk_CopyTabItem", cn)

                cmdToExecute.CommandType = CommandType.StoredProcedure

                'Add Paramenters
                Dim parNew_IDTabItem As New SqlParameter("@New_IDTabItem", SqlDbType.Int, 4)
                With cmdToExecute.Parameters
                    Dim parIDTabItem As New SqlParameter
                    parIDTabItem = new SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                    parIDTabItem.Value = IDTabItem
                    .Add(parIDTabItem)

                    ' As in FlipTabItemRelease, the output parameter is declared outside the With
                    ' block so it can be read after the command has run.
                    parNew_IDTabItem.Direction = ParameterDirection.Output
                    .Add(parNew_IDTabItem)

                End With

                'Open connection.
                cn.Open()

                'Execute query.
                ExecuteNonQueryAndClose(cmdToExecute)

                ' The returned key is the copy's key, not the IDTabItem that was passed in.
                Return parNew_IDTabItem.Value

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Runs the same list procedure as GetTabItemDS, but returns the rows as a forward-only
        ''' reader. The caller owns the returned reader and must close it. Nothing is returned after
        ''' an error.
        ''' </summary>
        Public Function GetTabItemSR(ByVal TabID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader

            Try
                Dim cn As New SqlConnection(mConnection)
                Dim cmdTemp As New SqlCommand("lgk_GetTabItem", cn)

                cmdTemp.CommandType = CommandType.StoredProcedure
                With cmdTemp.Parameters
                    Dim parTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                    parTabID.Value = TabID
                    .Add(parTabID)

                    Dim parShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                    ' ShowAll is sent as a bit: True becomes 1 and False becomes 0, using the same
                    ' conversion as tInternal.
                    parShowAll.Value = Math.Abs(CInt(ShowAll))
                    .Add(parShowAll)

                End With

                ' The connection is opened here and is not closed in this method on success,
                ' because the reader returned to the caller still depends on it.
                cn.Open()
                Return ExecuteReaderOrClose(cmdTemp)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Callers must check for Nothing before reading, since this value also follows a
                ' published error.
                Return Nothing

            End Try
        End Function

        ''' <summary>
        ''' Loads all items for a tab into a DataSet; ShowAll is passed to the procedure as a bit.
        ''' GetTabItemOBJ depends on this method always returning at least one table, which the
        ''' "blank" table guarantees on failure.
        ''' </summary>
        Public Function GetTabItemDS(ByVal TabID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet

            Try
                Dim cn As New SqlConnection(mConnection)
                Dim cmdTemp As New SqlDataAdapter("lgk_GetTabItem", cn)

                cmdTemp.SelectCommand.CommandType = CommandType.StoredProcedure
                With cmdTemp.SelectCommand.Parameters
                    Dim parTabID As New SqlParameter("@TabID", SqlDbType.Int, 4)
                    parTabID.Value = TabID
                    .Add(parTabID)

                    Dim parShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                    parShowAll.Value = Math.Abs(CInt(ShowAll))
                    .Add(parShowAll)

                End With

                Dim dsTemp As New DataSet
                ' Fill opens and closes the connection when it starts closed, so the later Close
                ' finds it already closed.
                cmdTemp.Fill(dsTemp)
                cn.Close()

                Return dsTemp

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                Dim dsTemp As New DataSet
                ' Returning an empty "blank" table rather than Nothing lets GetTabItemOBJ build
                ' its DataView over Tables(0) and see a row count of zero.
                dsTemp.Tables.Add(New DataTable("blank"))
                Return dsTemp

            End Try

        End Function

        ''' <summary>
        ''' Reader form of the single-item lookup, using the same procedure as GetSingleTabItemOBJ
        ''' and GetSingleTabItemDS. The caller must close the returned reader, and must check for
        ''' Nothing, which is returned after an error.
        ''' </summary>
        Public Function GetSingleTabItem(ByVal IDTabItem As Integer) As SqlDataReader

            Try
                Dim cn As New SqlConnection(mConnection)
                Dim cmdTemp As New SqlCommand("lgk_GetSingleTabItem", cn)

                cmdTemp.CommandType = CommandType.StoredProcedure
                With cmdTemp.Parameters
                    Dim parIDTabItem As New SqlParameter("@IDTabItem", SqlDbType.Int, 4)
                    parIDTabItem.Value = IDTabItem
                    .Add(parIDTabItem)
                End With

                cn.Open()
                ' The connection opened just before is handed on with the command. On success it
                ' stays open for the reader the caller receives.
                Return ExecuteReaderOrClose(cmdTemp)

            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function

    End Class
End Namespace
