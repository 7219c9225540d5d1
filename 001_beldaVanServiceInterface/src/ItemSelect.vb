' Presents a selection dialog with a single SmartUI list, mainCheck, which one of several Fill
' methods loads with tasks, portals, configurations, database tables or stored procedures; each
' item's Tag holds the ID or object it stands for. Most Fill methods follow the same pattern:
' suspend redraw, clear the list, add one item per candidate, and disable candidates the target
' already holds. They then sort the list, or disable OK when nothing can be added. The table and
' stored procedure fills raise ProgressEvent after each row, and a handler can stop the fill by
' setting the ByRef Cancel flag. OK and Cancel either set DialogResult when the form is modal or
' dispose it, and the show-disabled check box toggles whether unavailable items are visible.
Imports beldaVan.Factory
Imports beldaVan.Factory.Task
Imports beldaVan.Factory.Configuration
Imports beldaVan.Factory.Hub
Imports beldaVan.Factory.Portal
Imports beldaVan.Data
Imports beldaVan.Service
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls.OptionList
Imports Xceed.SmartUI.Controls.CheckedListBox

Public Class ItemSelect

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' The SmartUI license key is assigned before InitializeComponent so it is in place when
        ' the designer code creates the Xceed controls.
        Xceed.SmartUI.Licenser.LicenseKey = "<XCEED-SMARTUI-LICENSE-KEY>"
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Raised per processed row by FillTables, FillUnknownSPs and FillSPs; Cancel is ByRef so a
    ''' handler can set it to True, and the fill then returns False right after that event.
    ''' </summary>
    Public Event ProgressEvent(ByVal Record As Integer, ByVal Total As Integer, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Passed ByRef to ProgressEvent, so it holds whatever the last handler wrote; the fill methods
    ''' check it after every raise.
    ''' </summary>
    Protected CancelMe As Boolean = False

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' A modal form closes itself once DialogResult is set, so only a modeless instance needs
        ' to be disposed here.
        If Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Same close rule as OK: Cancel is reported only to a modal caller, while a modeless form
        ' is simply disposed.
        If Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.Dispose()
        End If
    End Sub

#Region "Populate Controls"

    ''' <summary>
    ''' Lists every task as a radio button labelled "Title (TaskID)" with the TaskID in Tag; tasks
    ''' the TaskMaster already holds stay in the list but disabled. Exceptions are published rather
    ''' than rethrown, and the result stays True.
    ''' </summary>
    Friend Function FillTasks(ByRef taskList As beldaVan.Factory.Tasklist, ByRef curTM As TaskMaster) As Boolean

        Dim curItem As RadioButtonNode
        Dim cTask As TaskDefinition
        Dim fillOk As Boolean = True
        Dim taskAdded As Boolean = False

        Try
            Try
                ' Suspend redraw
                mainCheck.SuspendUpdate()
                mainCheck.Items.Clear()
                ' Fill data
                For Each cTask In taskList
                    curItem = New RadioButtonNode(cTask.Title & " (" & cTask.TaskID & ")")
                    curItem.Tag = cTask.TaskID
                    ' IsExist is given the string form of the task ID.
                    If curTM.IsExist(cTask.TaskID.ToString) Then
                        curItem.Enabled = False
                    Else
                        curItem.Enabled = True
                        ' Only an enabled item counts as addable; if none is found, the OK button
                        ' is disabled below.
                        taskAdded = True
                    End If
                    mainCheck.Items.Add(curItem)
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Finally
            ' Runs even when the loop throws, so the list is never left with redraw suspended.
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        ' With no addable task the OK button is disabled; clicking any item later re-enables it
        ' through mainCheck_ItemClick.
        If taskAdded Then
            mainCheck.Items.Sort()
        Else
            cmdOk.Enabled = False
        End If
        Return fillOk
    End Function

    ''' <summary>
    ''' Same as the TaskMaster overload, but an existing task is detected through the PortalMaster,
    ''' so one dialog serves both owners.
    ''' </summary>
    Friend Function FillTasks(ByRef taskList As beldaVan.Factory.Tasklist, ByRef curPM As PortalMaster) As Boolean

        Dim curItem As RadioButtonNode
        Dim cTask As TaskDefinition
        Dim fillOk As Boolean = True
        Dim taskAdded As Boolean = False

        Try
            Try
                ' Suspend redraw
                mainCheck.SuspendUpdate()
                mainCheck.Items.Clear()
                ' Fill data
                For Each cTask In taskList
                    curItem = New RadioButtonNode(cTask.Title & " (" & cTask.TaskID & ")")
                    curItem.Tag = cTask.TaskID
                    If curPM.IsExist(cTask.TaskID.ToString) Then
                        curItem.Enabled = False
                    Else
                        curItem.Enabled = True
                        taskAdded = True
                    End If
                    mainCheck.Items.Add(curItem)
                Next
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        If taskAdded Then
            mainCheck.Items.Sort()
        Else
            cmdOk.Enabled = False
        End If
        Return fillOk
    End Function

    ''' <summary>
    ''' Portals use check boxes instead of radio buttons, so several can be chosen; each Tag holds
    ''' the PortalMaster itself. No portal is ever disabled, so OK is turned off only when the hub
    ''' yields no portal.
    ''' </summary>
    Friend Function FillPortals(ByRef aHub As HubMaster) As Boolean

        Dim aPortal As PortalMaster
        Dim curItem As CheckedListBoxItem
        Dim fillOk As Boolean = True
        Dim portalAdded As Boolean = False

        Try
            ' Suspend redraw
            mainCheck.SuspendUpdate()
            mainCheck.Items.Clear()
            ' Fill data
            For Each aPortal In aHub
                curItem = New CheckedListBoxItem(aPortal.Title)
                curItem.Tag = aPortal
                curItem.Enabled = True
                portalAdded = True
                mainCheck.Items.Add(curItem)
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        If portalAdded Then
            mainCheck.Items.Sort()
        Else
            cmdOk.Enabled = False
        End If
        Return fillOk
    End Function

    ''' <summary>
    ''' Offers configurations as dependencies of curConfig; one already recorded as a dependency,
    ''' matched by qpGUID, is disabled. The Tag holds the Configuration object, not its ID.
    ''' </summary>
    Friend Function FillDepends(ByRef configList As ConfigurationList, ByRef curConfig As Configuration) As Boolean

        Dim curItem As RadioButtonNode
        Dim cConfig As Configuration
        Dim fillOk As Boolean = True
        Dim cfgAdded As Boolean = False

        Try
            Try
                ' Suspend redraw
                mainCheck.SuspendUpdate()
                mainCheck.Items.Clear()
                ' Fill data
                For Each cConfig In configList
                    curItem = New RadioButtonNode(cConfig.Name)
                    curItem.Tag = cConfig
                    If curConfig.DependencyExist(cConfig.qpGUID, False, Nothing) Then
                        curItem.Enabled = False
                    Else
                        curItem.Enabled = True
                        cfgAdded = True
                    End If
                    mainCheck.Items.Add(curItem)
                Next
                If cfgAdded Then
                    mainCheck.Items.Sort()
                Else
                    cmdOk.Enabled = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        Return fillOk
    End Function

    ''' <summary>
    ''' Offers configurations to add to curList. A configuration is disabled if curList already
    ''' holds it or if any of its Depends is missing from curList, and only the missing-dependency
    ''' case turns it red. For example, if A depends on B and curList holds only C, A is added
    ''' disabled and red.
    ''' </summary>
    Friend Function FillConfigs(ByRef configList As ConfigurationList, ByRef curList As ConfigurationList) As Boolean

        Dim curItem As RadioButtonNode
        Dim cConfig As Configuration
        Dim cDepend As Depend
        Dim dError As Boolean
        Dim fillOk As Boolean = True
        Dim cfgAdded As Boolean = False

        Try
            Try
                mainCheck.SuspendUpdate()
                mainCheck.Items.Clear()
                For Each cConfig In configList
                    dError = False
                    ' dError is reset per configuration so one configuration's missing dependency
                    ' does not mark the next.
                    For Each cDepend In cConfig.Depends
                        If Not curList.ConfigurationExist(cDepend.qpGUID, False, Nothing) Then dError = True
                    Next
                    curItem = New RadioButtonNode(cConfig.Name)
                    ' Unlike FillDepends, the Tag here is the configuration's ID.
                    curItem.Tag = cConfig.ID
                    If curList.ConfigurationExist(cConfig.qpGUID, False, Nothing) Or dError Then
                        curItem.Enabled = False
                        If dError Then curItem.ForeColor = Drawing.Color.Red
                    Else
                        curItem.Enabled = True
                        cfgAdded = True
                    End If
                    mainCheck.Items.Add(curItem)
                Next
                If cfgAdded Then
                    mainCheck.Items.Sort()
                Else
                    cmdOk.Enabled = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        Return fillOk
    End Function

    ''' <summary>
    ''' Lists the user tables of the configuration database (sysobjects type 'U', ordered by name)
    ''' as check boxes. A table already in any configuration's Tables is disabled; every other table
    ''' gets a new Table object with default settings in its Tag.
    ''' </summary>
    Friend Function FillTables(ByRef configList As ConfigurationList) As Boolean

        Dim curTable As String
        Dim curData As ConfigDB
        Dim SQLQuery As String
        Dim myData As DataSet
        Dim QuickPackAdded As Boolean = False
        Dim qpIndex As Integer
        Dim iCount As Integer
        Dim curItem As CheckedListBoxItem
        Dim cConfig As Configuration
        Dim newTable As Factory.Configuration.Table
        Dim fillOk As Boolean = True

        Try
            Try
                mainCheck.SuspendUpdate()
                mainCheck.Items.Clear()
                curData = New ConfigDB(configList.ConnectionString)
                SQLQuery = "SELECT * FROM sysobjects WHERE (type = 'U') ORDER BY name;"
                myData = curData.GetSQLPassThroughDS(SQLQuery, Nothing)
                If myData.Tables(0).Rows.Count <> 0 Then
                    iCount = 0
                    ' Progress is raised as (iCount, Rows.Count - 1): with three tables the events
                    ' are (0,2), (1,2), (2,2), so the last event reports an index equal to the
                    ' total.
                    For qpIndex = 0 To myData.Tables(0).Rows.Count - 1
                        curTable = myData.Tables(0).Rows(qpIndex).Item("name")
                        curItem = New CheckedListBoxItem(curTable)
                        curItem.Enabled = True
                        ' Check to see if the table is already added
                        For Each cConfig In configList
                            If cConfig.Tables.IsExist(curTable) Then
                                curItem.Enabled = False
                            End If
                        Next
                        If curItem.Enabled Then
                            ' Built only for addable tables, so disabled items carry no Tag.
                            newTable = New Factory.Configuration.Table(configList.ConnectionString)
                            newTable.CanEdit = True
                            newTable.fileGroup = "[PRIMARY]"
                            newTable.Logging = False
                            newTable.Name = curTable
                            newTable.textImage = True
                            newTable.Title = curTable
                            newTable.Translated = 0
                            newTable.Version = 1
                            curItem.Tag = newTable
                            QuickPackAdded = True
                        End If
                        mainCheck.Items.Add(curItem)

                        ' Send progress
                        RaiseEvent ProgressEvent(iCount, myData.Tables(0).Rows.Count - 1, CancelMe)
                        ' Returning inside the Try still runs the Finally block, so redraw resumes
                        ' even after a cancel, but sorting and the OK check are skipped.
                        If CancelMe Then Return False
                        iCount += 1
                    Next
                End If
                myData = Nothing
                If QuickPackAdded Then
                    mainCheck.Items.Sort()
                Else
                    cmdOk.Enabled = False
                End If
            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        Return fillOk
    End Function

    ''' <summary>
    ''' Finds pack stored procedures not yet in spList whose used tables include curTable, compared
    ''' case-insensitively, and lists them with the StoredProcedure object as Tag. FoundOne is ByRef
    ''' and is only ever set to True here. Unlike the earlier fills, an exception makes the result
    ''' False.
    ''' </summary>
    Friend Function FillUnknownSPs(ByRef curTable As Table, ByRef spList As SPList, ByRef qPack As NordeFen.Pack.PackLibrary, ByRef FoundOne As Boolean) As Boolean

        Dim curSP As String
        Dim curTab As String
        Dim curSTab As NordeFen.StoredProcedure
        Dim FillOk As Boolean = True
        Dim SPCount As Integer = 0

        Try
            mainCheck.SuspendUpdate()
            mainCheck.Items.Clear()
            ' Check Stored SPs
            For Each curSP In qPack.SPNames.Keys
                SPCount += 1
                ' SPNames maps a name to a key into SPValues, so the procedure object is fetched
                ' with two lookups.
                If Not spList.IsExist(curSP) Then
                    ' Search for Tables
                    curSTab = CType(qPack.SPValues(qPack.SPNames(curSP)), NordeFen.StoredProcedure)
                    ' Check for Tables it uses
                    For Each curTab In curSTab.Table.Keys
                        If curTable.Name.ToUpper = curTab.ToUpper Then
                            ' Table is used by a SP
                            Dim curItem As New CheckedListBoxItem(curSP)
                            curItem.Enabled = True
                            curItem.Tag = curSTab
                            mainCheck.Items.Add(curItem)
                            FoundOne = True
                        End If
                    Next
                End If
                ' Send progress
                RaiseEvent ProgressEvent(SPCount, qPack.SPNames.Keys.Count, CancelMe)
                ' SPCount runs from 1 to the key count, so with four procedures the events are
                ' (1,4) through (4,4); a procedure skipped because spList holds it still reports
                ' progress.
                If CancelMe Then Return False
            Next
            If FoundOne Then
                mainCheck.Items.Sort()
            Else
                cmdOk.Enabled = False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            FillOk = False
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try

        Return FillOk
    End Function

    ''' <summary>
    ''' Lists the database's user stored procedures (type 'P', category 0) in upper case. One
    ''' already in curConfig is disabled; one owned by another configuration stays enabled but is
    ''' coloured blue, which chkDisabled_CheckedChanged treats like a disabled item. Each enabled
    ''' one is loaded through a PackLibrary into its Tag, or marked red with an error suffix if
    ''' loading fails.
    ''' </summary>
    Friend Function FillSPs(ByRef configList As ConfigurationList, ByRef curConfig As Configuration) As Boolean

        Dim spIndex As Integer
        Dim curSP As String
        Dim curSTA As NordeFen.StoredProcedure
        Dim QuickPackAdded As Boolean = False
        Dim curItem As CheckedListBoxItem
        Dim cConfig As Configuration
        Dim fillOk As Boolean = True
        Dim SPCount As Integer = 0

        Try
            mainCheck.SuspendUpdate()
            mainCheck.Items.Clear()
            ' Check Stored SPs
            Dim curData As New ConfigDB(configList.ConnectionString)
            Dim SQLQuery As String = "SELECT UPPER(sysobjects.name) AS SPName, syscomments.text, sysobjects.id FROM sysobjects INNER JOIN syscomments ON sysobjects.id = syscomments.id WHERE (sysobjects.type = 'P') AND (sysobjects.category = 0)"
            Dim myData As DataSet = curData.GetSQLPassThroughDS(SQLQuery, Nothing)
            If myData.Tables(0).Rows.Count <> 0 Then
                SPCount = 0
                For spIndex = 0 To myData.Tables(0).Rows.Count - 1
                    SPCount += 1
                    ' syscomments can hold a long procedure's text in several rows, so a name
                    ' repeated in consecutive rows adds only the first; progress is still raised
                    ' for every row.
                    If curSP <> myData.Tables(0).Rows(spIndex).Item("SPName") Then
                        curSP = myData.Tables(0).Rows(spIndex).Item("SPName")
                        curItem = New CheckedListBoxItem(curSP)
                        curItem.Enabled = True
                        ' Exit For stops at the first configuration holding the procedure, so only
                        ' that one decides between disabled and blue.
                        For Each cConfig In configList
                            If cConfig.StoredProcedures.IsExist(curSP) Then
                                If curConfig.ID = cConfig.ID Then
                                    curItem.Enabled = False
                                    Exit For
                                Else
                                    curItem.ForeColor = Drawing.Color.Blue
                                    Exit For
                                End If
                            End If
                        Next
                        If curItem.Enabled Then
                            ' Load QuickPack
                            Dim newPack As New NordeFen.Pack.PackLibrary
                            newPack.ConnectionString = configList.ConnectionString
                            ' curSTA is stored as the Tag only when LoadASP reports success; a
                            ' failed load still leaves the item enabled and counted as addable.
                            If newPack.LoadASP(curSP, curSTA, "") Then
                                curItem.Tag = curSTA
                            Else
                                curItem.Text &= " (ERROR READING)"
                                curItem.ForeColor = Drawing.Color.Red
                            End If
                            QuickPackAdded = True
                        End If
                        mainCheck.Items.Add(curItem)
                    End If
                    ' Send progress
                    RaiseEvent ProgressEvent(SPCount, myData.Tables(0).Rows.Count - 1, CancelMe)
                    If CancelMe Then Return False
                Next
            End If
            myData = Nothing
            If QuickPackAdded Then
                mainCheck.Items.Sort()
            Else
                cmdOk.Enabled = False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            fillOk = False
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
        Return fillOk
    End Function

#End Region

    ''' <summary>
    ''' Any click that leaves an item selected re-enables OK, even when a fill disabled it for lack
    ''' of addable items.
    ''' </summary>
    Private Sub mainCheck_ItemClick(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mainCheck.ItemClick
        If mainCheck.SelectedItem IsNot Nothing Then
            cmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With the box checked every item is shown; otherwise only enabled items that are not blue
    ''' stay visible, which hides existing entries along with procedures owned by another
    ''' configuration.
    ''' </summary>
    Private Sub chkDisabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDisabled.CheckedChanged
        Try
            mainCheck.SuspendUpdate()
            ' Runs between SuspendUpdate and ResumeUpdate so the list redraws once after all
            ' visibility changes.
            For Each curItem As SmartItem In mainCheck.Items
                If chkDisabled.Checked Then
                    curItem.Visible = True
                Else
                    If curItem.Enabled And Not curItem.ForeColor.Equals(Drawing.Color.Blue) Then
                        curItem.Visible = True
                    Else
                        curItem.Visible = False
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        Finally
            mainCheck.ResumeUpdate()
            mainCheck.Refresh()
        End Try
    End Sub

    Private Sub ItemSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
