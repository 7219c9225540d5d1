' Fills the form's review lists from a configuration XML element. SetInterface first gives each
' ListView its columns and a single "N/A"/"None" placeholder row. LoadConfiguration then picks
' named child elements such as Procedures, Tables and Dependencies and passes each to a builder.
' Each builder clears its list and shows the placeholder again when its element is missing or
' empty; otherwise it adds one row per child element, showing a status plus selected attributes.
' Rows flagged with an "error" attribute are drawn red, turn the matching task-pane entry red and
' set the shared ErrorFound flag, which these methods only set and never clear.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Pipeline
Imports Xceed.SmartUI
Imports System.Xml
Imports System.IO
Imports System.Reflection

Imports SUP = PriteLix.Support
Imports System.Runtime.InteropServices
Imports Xceed.FileSystem

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Task-pane entry for the tables list; SetTableView recolours it and rewrites its text with
    ''' the table, alter and conflict totals.
    ''' </summary>
    Private WithEvents aTableTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task

    ''' <summary>
    ''' Prepares every list in Details view with grid lines and full-row selection, then adds a
    ''' placeholder row to each list except the event log. Any exception is published rather than
    ''' thrown, so the lists set up before the failure keep their settings.
    ''' </summary>
    Private Sub SetInterface()

        Try
            Me.lstSteps.GainFocusOnMouseDown = False

            ' Stored Procedures List View
            Me.lsvSPs.GridLines = True
            Me.lsvSPs.FullRowSelect = True
            Me.lsvSPs.View = View.Details
            ' Columns are cleared before they are added, so calling this method again rebuilds the
            ' header instead of doubling it.
            Me.lsvSPs.Columns.Clear()
            Me.lsvSPs.Activation = ItemActivation.Standard
            Me.lsvSPs.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvSPs.Columns.Add("Name", 80, HorizontalAlignment.Left)
            Me.lsvSPs.Columns.Add("Description", 200, HorizontalAlignment.Left)
            ' The placeholder puts "N/A" under Status and "None" under Name; the builders below
            ' add the same two-cell row when they have nothing to show.
            Me.lsvSPs.Items.Clear()
            ' Display message indicating no stored procedures available
            Dim lsi As New ListViewItem("N/A")
            ' A ListViewSubItem created with lsi as its owner still has to be added to
            ' lsi.SubItems before it is displayed in the second column.
            Dim lsii As New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvSPs.Items.Add(lsi)

            ' Tables List View
            Me.lsvTables.GridLines = True
            Me.lsvTables.FullRowSelect = True
            Me.lsvTables.View = View.Details
            Me.lsvTables.Columns.Clear()
            Me.lsvTables.Activation = ItemActivation.Standard
            Me.lsvTables.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvTables.Columns.Add("Name", 80, HorizontalAlignment.Left)
            ' Fields is filled by SetTableView with the number of child nodes under each table
            ' element.
            Me.lsvTables.Columns.Add("Fields", 50, HorizontalAlignment.Center)
            Me.lsvTables.Columns.Add("Description", 200, HorizontalAlignment.Left)
            Me.lsvTables.Items.Clear()
            ' Display message indicating no tables available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvTables.Items.Add(lsi)

            ' Dependencies List View
            Me.lsvDepend.GridLines = True
            Me.lsvDepend.FullRowSelect = True
            Me.lsvDepend.Activation = ItemActivation.Standard
            Me.lsvDepend.View = View.Details
            Me.lsvDepend.Columns.Clear()
            Me.lsvDepend.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvDepend.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvDepend.Columns.Add("Name", 80, HorizontalAlignment.Left)
            Me.lsvDepend.Columns.Add("Version", 80, HorizontalAlignment.Left)
            ' GUID shows each dependency's "qpguid" attribute as stored in the XML.
            Me.lsvDepend.Columns.Add("GUID", 120, HorizontalAlignment.Left)
            Me.lsvDepend.Columns.Add("Description", 200, HorizontalAlignment.Left)
            Me.lsvDepend.Columns.Add("Notes", 200, HorizontalAlignment.Left)
            Me.lsvDepend.Items.Clear()
            ' Display message indicating no dependencies available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvDepend.Items.Add(lsi)

            ' Files List View
            Me.lsvFiles.GridLines = True
            Me.lsvFiles.FullRowSelect = True
            Me.lsvFiles.View = View.Details
            Me.lsvFiles.Columns.Clear()
            Me.lsvFiles.Activation = ItemActivation.Standard
            Me.lsvFiles.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvFiles.Columns.Add("Name", 80, HorizontalAlignment.Left)
            Me.lsvFiles.Columns.Add("Size", 80, HorizontalAlignment.Left)
            Me.lsvFiles.Columns.Add("Date", 80, HorizontalAlignment.Left)
            Me.lsvFiles.Columns.Add("Path", 200, HorizontalAlignment.Left)
            Me.lsvFiles.Items.Clear()
            ' Display message indicating no files available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvFiles.Items.Add(lsi)

            ' Configuration Section List View
            Me.lsvSections.GridLines = True
            Me.lsvSections.FullRowSelect = True
            Me.lsvSections.View = View.Details
            Me.lsvSections.Columns.Clear()
            Me.lsvSections.Activation = ItemActivation.Standard
            Me.lsvSections.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvSections.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvSections.Columns.Add("Name", 80, HorizontalAlignment.Left)
            Me.lsvSections.Columns.Add("Code", 40, HorizontalAlignment.Center)
            ' Value shows the section's "enumvalue" attribute, and ConfigLink shows its
            ' "configlink" attribute.
            Me.lsvSections.Columns.Add("Value", 40, HorizontalAlignment.Center)
            Me.lsvSections.Columns.Add("ConfigLink", 80, HorizontalAlignment.Left)
            Me.lsvSections.Items.Clear()
            ' Display message indicating no configuration sections available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvSections.Items.Add(lsi)

            ' Configuration Settings List View

            Me.lsvSettings.GridLines = True
            Me.lsvSettings.FullRowSelect = True
            Me.lsvSettings.Activation = ItemActivation.Standard
            Me.lsvSettings.View = View.Details
            Me.lsvSettings.Columns.Clear()
            Me.lsvSettings.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvSettings.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvSettings.Columns.Add("Name", 80, HorizontalAlignment.Left)
            Me.lsvSettings.Columns.Add("Description", 200, HorizontalAlignment.Left)
            Me.lsvSettings.Items.Clear()
            ' Display message indicating no configuration settings available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvSettings.Items.Add(lsi)

            ' Pages List View
            Me.lsvPages.GridLines = True
            Me.lsvPages.FullRowSelect = True
            Me.lsvPages.Activation = ItemActivation.Standard
            Me.lsvPages.View = View.Details
            Me.lsvPages.Columns.Clear()
            Me.lsvPages.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvPages.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvPages.Columns.Add("Name", 80, HorizontalAlignment.Left)
            ' SetPageView fills Module with "remote" or "local", depending on whether the page
            ' element has a "qpguid" attribute.
            Me.lsvPages.Columns.Add("Module", 80, HorizontalAlignment.Left)
            Me.lsvPages.Columns.Add("Description", 200, HorizontalAlignment.Left)
            Me.lsvPages.Items.Clear()
            ' Display message indicating no pages available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvPages.Items.Add(lsi)

            ' Module Definitions List View
            Me.lsvModules.GridLines = True
            Me.lsvModules.FullRowSelect = True
            Me.lsvModules.Activation = ItemActivation.Standard
            Me.lsvModules.View = View.Details
            Me.lsvModules.Columns.Clear()
            Me.lsvModules.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvModules.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvModules.Columns.Add("Desktop", 80, HorizontalAlignment.Left)
            Me.lsvModules.Columns.Add("Mobile", 80, HorizontalAlignment.Left)
            Me.lsvModules.Columns.Add("Edit", 80, HorizontalAlignment.Left)
            Me.lsvModules.Columns.Add("Description", 200, HorizontalAlignment.Left)
            Me.lsvModules.Items.Clear()
            ' Display message indicating no module definitions available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvModules.Items.Add(lsi)

            ' Tasks List View
            Me.lsvTasks.GridLines = True
            Me.lsvTasks.FullRowSelect = True
            Me.lsvTasks.Activation = ItemActivation.Standard
            Me.lsvTasks.View = View.Details
            Me.lsvTasks.Columns.Clear()
            Me.lsvTasks.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvTasks.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvTasks.Columns.Add("TaskID", 80, HorizontalAlignment.Left)
            Me.lsvTasks.Columns.Add("Task GUID", 120, HorizontalAlignment.Left)
            Me.lsvTasks.Columns.Add("Class Name", 140, HorizontalAlignment.Left)
            Me.lsvTasks.Items.Clear()
            ' Display message indicating no tasks available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvTasks.Items.Add(lsi)

            ' Links List View
            Me.lsvLinks.GridLines = True
            Me.lsvLinks.FullRowSelect = True
            Me.lsvLinks.Activation = ItemActivation.Standard
            Me.lsvLinks.View = View.Details
            Me.lsvLinks.Columns.Clear()
            Me.lsvLinks.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvLinks.Columns.Add("Title", 80, HorizontalAlignment.Left)
            Me.lsvLinks.Columns.Add("TaskID", 80, HorizontalAlignment.Left)
            Me.lsvLinks.Columns.Add("Parent", 80, HorizontalAlignment.Left)
            Me.lsvLinks.Items.Clear()
            ' Display message indicating no task links available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvLinks.Items.Add(lsi)

            ' Events Log List View
            Me.lsvLog.GridLines = True
            Me.lsvLog.FullRowSelect = True
            Me.lsvLog.Activation = ItemActivation.Standard
            Me.lsvLog.View = View.Details
            Me.lsvLog.Columns.Clear()
            Me.lsvLog.Columns.Add("Status", 50, HorizontalAlignment.Center)
            Me.lsvLog.Columns.Add("Event", 200, HorizontalAlignment.Left)
            Me.lsvLog.Columns.Add("Detailed Information", 200, HorizontalAlignment.Left)
            ' The event log gets headers but no placeholder row, so it starts with no items at
            ' all.
            Me.lsvLog.Items.Clear()
        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once every builder has run, and False for a missing or childless root or after
    ''' a published exception. The caller's element is only read here; the ByRef builder parameters
    ''' are never reassigned, so its variables are not changed.
    ''' </summary>
    Public Function LoadConfiguration(ByVal xmlConfig As XmlElement) As Boolean
        ' A root with no child nodes is rejected before any list is touched, so the lists keep
        ' whatever they showed before.
        If xmlConfig Is Nothing OrElse xmlConfig.ChildNodes.Count = 0 Then Return False
        Try
            Dim xmlSP, xmlTable, xmlDepend, xmlFile, xmlPage, xmlModule, xmlSection, xmlSetting, xmlTask, xmlLink As XmlElement

            ' SelectSingleNode with a bare name matches a direct child element only. When that
            ' child is absent it returns Nothing, the cast passes Nothing through, and the builder
            ' shows its placeholder row.
            xmlSP = CType(xmlConfig.SelectSingleNode("Procedures"), XmlElement)
            SetSPView(xmlSP)
            xmlTable = CType(xmlConfig.SelectSingleNode("Tables"), XmlElement)
            SetTableView(xmlTable)
            xmlDepend = CType(xmlConfig.SelectSingleNode("Dependencies"), XmlElement)
            ' SetDependView and SetFileView have no Try block of their own, so an exception in
            ' either reaches the Catch here and skips every builder after it.
            SetDependView(xmlDepend)
            xmlFile = CType(xmlConfig.SelectSingleNode("Files"), XmlElement)
            SetFileView(xmlFile)
            xmlSection = CType(xmlConfig.SelectSingleNode("Sections"), XmlElement)
            SetSectionView(xmlSection)
            xmlPage = CType(xmlConfig.SelectSingleNode("Pages"), XmlElement)
            SetPageView(xmlPage)
            xmlSetting = CType(xmlConfig.SelectSingleNode("Settings"), XmlElement)
            SetSettingView(xmlSetting)
            xmlModule = CType(xmlConfig.SelectSingleNode("ModuleDefs"), XmlElement)
            SetModulesView(xmlModule)
            xmlTask = CType(xmlConfig.SelectSingleNode("Tasks"), XmlElement)
            SetTasksView(xmlTask)
            xmlLink = CType(xmlConfig.SelectSingleNode("TaskLinks"), XmlElement)
            SetLinksView(xmlLink)
            ' This line is reached only when all builders return normally. After a caught
            ' exception the function ends without a Return statement, so Visual Basic yields the
            ' Boolean default, False.
            Return True
        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try

    End Function

    ''' <summary>
    ''' Lists one row per procedure element with a Valid or Conflict status and the "title"
    ''' attribute under Name. Exceptions are published, which leaves the list partly filled.
    ''' </summary>
    Private Sub SetSPView(ByRef xmlSP As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        Dim xmlChildSection As XmlElement

        Try
            ' Clearing happens first, so both the placeholder path and the listing path start from
            ' an empty list.
            Me.lsvSPs.Items.Clear()

            ' Check if procedures node has been passed
            If xmlSP Is Nothing OrElse xmlSP.ChildNodes.Count = 0 Then
                ' Display message indicating no stored procedures are available
                lsi = New ListViewItem("N/A")
                ' The emptiness test counts every child node. An element holding only text or
                ' comments therefore skips this branch, yet the element loop below adds no rows,
                ' so the list ends up empty without a placeholder.
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
                lsi.SubItems.Add(lsii)
                Me.lsvSPs.Items.Add(lsi)
                Return
            End If

            ' Only child elements are listed; comment and text nodes are skipped.
            For Each xmlChild As XmlElement In xmlSP.SelectNodes("*")

                xmlChildSection = xmlChild

                ' Check if this stored procedure is valid
                If xmlChildSection.HasAttribute("error") Then
                    ' Update error label and add a warning
                    CType(pageSP.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Color.Red
                    ' The procedures page keeps its task-pane Task in its Tag; that Task turns red
                    ' when any procedure is in conflict, and nothing in this method turns it back.
                    lsi = New ListViewItem("Conflict")
                    lsi.ForeColor = Color.Red
                    ' ErrorFound is shared with the rest of the form and is only ever set to True
                    ' here, so one conflict in any list keeps it raised.
                    ErrorFound = True
                Else
                    ' Requirements are met
                    lsi = New ListViewItem("Valid")
                End If

                ' Link the listview item to the xml node for efficient look-up
                lsi.Tag = xmlChildSection
                ' Lists with an empty "title" attribute show a blank Name cell, because
                ' GetAttribute returns an empty string for a missing attribute.
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("title"))
                lsi.SubItems.Add(lsii)

                ' When ScanCurrent is True the title is added a second time, which fills the
                ' Description column; the default False leaves that column blank.
                If ScanCurrent Then
                    lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("title"))
                    lsi.SubItems.Add(lsii)
                End If
                Me.lsvSPs.Items.Add(lsi)
            Next
        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists tables with a status chosen in the order error, qpalter, qpskip, then plain. It also
    ''' rewrites aTableTask's text with totals, and its colour goes red, then blue, then green in
    ''' order of precedence.
    ''' </summary>
    Private Sub SetTableView(ByRef xmlTable As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        ' Keep track of totals
        Dim intTotal As Integer = 0
        ' intTotal counts every table element, while intAlter and intError count only the Alter
        ' and Conflict rows; skipped tables add to the total alone.
        Dim intAlter As Integer = 0
        Dim intError As Integer = 0

        Dim xmlChildSection As XmlElement
        Try
            Me.lsvTables.Items.Clear()

            ' Check if tables node has been passed
            If xmlTable Is Nothing OrElse xmlTable.ChildNodes.Count = 0 Then
                ' Display message indicating no tables are available
                lsi = New ListViewItem("N/A")
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
                lsi.SubItems.Add(lsii)
                Me.lsvTables.Items.Add(lsi)
                ' Returning here skips the label update at the end, so aTableTask keeps its
                ' previous text when there are no tables.
                Return
            End If

            For Each xmlChild As XmlElement In xmlTable.SelectNodes("*")

                ' Increment total
                intTotal += 1

                xmlChildSection = xmlChild

                ' Check if this table is valid
                If xmlChildSection.HasAttribute("error") Then
                    ' Update failure count and create warning ListView item
                    Me.aTableTask.ForeColor = Color.Red
                    ' An "error" attribute wins even when qpalter or qpskip is also present,
                    ' because the branches are tested in this order.
                    lsi = New ListViewItem("Conflict")
                    lsi.ForeColor = Color.Red
                    intError += 1
                    ErrorFound = True

                    ' Check if this is an alter entry
                ElseIf xmlChildSection.HasAttribute("qpalter") Then
                    ' Update alter count and create warning ListView item if not in error
                    If Not Me.aTableTask.ForeColor.Equals(Color.Red) Then Me.aTableTask.ForeColor = Color.Blue
                    ' An Alter row also sets ErrorFound, so a table that needs altering is treated
                    ' like a conflict for the form's overall flag. The task turns blue only if an
                    ' earlier row has not already made it red.
                    lsi = New ListViewItem("Alter")
                    lsi.ForeColor = Color.Blue
                    ErrorFound = True
                    intAlter += 1

                    ' Check if this is a skipped table
                ElseIf xmlChildSection.HasAttribute("qpskip") Then
                    ' Mark skipped table in green unless in error
                    If Not Me.aTableTask.ForeColor.Equals(Color.Red) Then Me.aTableTask.ForeColor = Color.Green
                    ' A skipped table shows the text "Valid" in green, and the task turns green
                    ' only while it is not red. Because there is no check for blue, a skipped
                    ' table listed after an Alter row changes the task from blue to green.
                    lsi = New ListViewItem("Valid")
                    lsi.ForeColor = Color.Green

                Else
                    ' Requirements are met
                    lsi = New ListViewItem("Valid")
                End If

                ' Link the listview item to the xml node for efficient look-up
                lsi.Tag = xmlChildSection
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("name"))
                lsi.SubItems.Add(lsii)
                ' Fields counts every child node of the table, including any text or comment
                ' nodes. The Integer is converted to a String implicitly when the sub-item is
                ' created.
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.ChildNodes.Count)
                lsi.SubItems.Add(lsii)

                Me.lsvTables.Items.Add(lsi)
            Next

            ' Update the node label if there were any failures
            If (intError <> 0) Or (intAlter <> 0) Then
                ' For example, 5 tables of which 1 has qpalter and 2 have error produce "5 tables
                ' (1 alter) (2 conflict)". Skipped tables are included in the 5.
                Me.aTableTask.Text = intTotal & " tables (" & intAlter & " alter) (" & intError & " conflict)"
            Else
                ' With no alters and no conflicts, only the count is shown, such as "3 tables".
                Me.aTableTask.Text = intTotal & " tables"
            End If

        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists dependency elements with title, name, a built version string, qpguid, description and
    ''' notes. There is no Try block here, so any exception goes to the caller.
    ''' </summary>
    Private Sub SetDependView(ByRef xmlDepend As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        ' Clear ListView
        Me.lsvDepend.Items.Clear()

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        ' Check if dependency node has been passed
        If xmlDepend Is Nothing OrElse xmlDepend.ChildNodes.Count = 0 Then
            ' Display message indicating no dependencies are available
            lsi = New ListViewItem("N/A")
            ' The placeholder is added even though the list was cleared above the declarations, so
            ' an absent Dependencies node still leaves one visible row.
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvDepend.Items.Add(lsi)
            Return
        End If

        ' Here too only child elements are listed.
        For Each xmlChild As XmlElement In xmlDepend.SelectNodes("*")

            ' Check if this dependency is valid
            If xmlChild.HasAttribute("error") Then
                ' Update error label and add a warning
                CType(pageDepend.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Color.Red
                ' Conflicts colour the Task held in pageDepend's Tag red, following the same
                ' pattern used for procedures.
                lsi = New ListViewItem("Conflict")
                lsi.ForeColor = Color.Red
                ErrorFound = True
            Else
                ' Dependency requirements are met
                lsi = New ListViewItem("Valid")
            End If

            ' Link the listview item for efficient look-up
            lsi.Tag = xmlChild
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("title"))
            lsi.SubItems.Add(lsii)
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("name"))
            lsi.SubItems.Add(lsii)
            ' Missing parts become empty strings, so major 2, minor 1 and no revision give "2.1.";
            ' with no version attributes at all the cell shows "..".
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("major") & "." & xmlChild.GetAttribute("minor") & "." & xmlChild.GetAttribute("revision"))
            lsi.SubItems.Add(lsii)
            ' This is the same "qpguid" attribute that SetPageView uses to tell remote pages from
            ' local ones.
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("qpguid"))
            lsi.SubItems.Add(lsii)
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("description"))
            lsi.SubItems.Add(lsii)
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("notes"))
            lsi.SubItems.Add(lsii)

            Me.lsvDepend.Items.Add(lsi)
        Next
    End Sub
    ''' <summary>
    ''' Lists file elements with their name, size, date and path as raw attribute strings. Nothing
    ''' is parsed or formatted, so what the XML holds is what appears.
    ''' </summary>
    Private Sub SetFileView(ByRef xmlFile As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        ' Clear ListView
        Me.lsvFiles.Items.Clear()

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        If xmlFile Is Nothing OrElse xmlFile.ChildNodes.Count = 0 Then
            ' Display message indicating no files are available
            lsi = New ListViewItem("N/A")
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
            lsi.SubItems.Add(lsii)
            Me.lsvFiles.Items.Add(lsi)
            Return
        End If

        For Each xmlChild As XmlElement In xmlFile.SelectNodes("*")

            ' Check if current file has error flag set
            If xmlChild.HasAttribute("error") Then
                ' Update error label and add a warning
                CType(pageFile.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Color.Red
                ' Files use the status "Error" rather than "Conflict", but the effects are the
                ' same: a red row, a red task from pageFile's Tag, and ErrorFound set.
                lsi = New ListViewItem("Error")
                lsi.ForeColor = Color.Red
                ErrorFound = True
            Else
                ' File can be added without any problems
                lsi = New ListViewItem("Valid")
            End If

            ' Link the listview item for efficient look-up
            lsi.Tag = xmlChild
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("name"))
            lsi.SubItems.Add(lsii)
            ' Size and date are shown exactly as written in the XML, so sorting or comparing these
            ' cells compares text, not numbers or dates.
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("size"))
            lsi.SubItems.Add(lsii)
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("date"))
            lsi.SubItems.Add(lsii)
            lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChild.GetAttribute("path"))
            lsi.SubItems.Add(lsii)

            Me.lsvFiles.Items.Add(lsi)
        Next
    End Sub
    ''' <summary>
    ''' Lists configuration section elements with title, name, code, enumvalue and configlink.
    ''' Exceptions are published and not rethrown.
    ''' </summary>
    Private Sub SetSectionView(ByRef xmlSection As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        Dim xmlChildSection As XmlElement

        Try
            Me.lsvSections.Items.Clear()

            ' Check if sections node has been passed
            If xmlSection Is Nothing OrElse xmlSection.ChildNodes.Count = 0 Then
                ' Display message indicating no sections are available
                lsi = New ListViewItem("N/A")
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
                lsi.SubItems.Add(lsii)
                Me.lsvSections.Items.Add(lsi)
                Return
            End If

            For Each xmlChild As XmlElement In xmlSection.SelectNodes("*")

                xmlChildSection = xmlChild

                ' Check if this section is valid
                If xmlChildSection.HasAttribute("error") Then
                    ' Update error label and add a warning
                    CType(pageSection.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Color.Red
                    ' A section conflict colours the Task stored in pageSection's Tag red; as in
                    ' the other builders, that colour is never reset here.
                    lsi = New ListViewItem("Conflict")
                    lsi.ForeColor = Color.Red
                    ErrorFound = True
                Else
                    ' Requirements are met
                    lsi = New ListViewItem("Valid")
                End If

                ' Link the listview item to the xml node for efficient look-up
                lsi.Tag = xmlChildSection
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("title"))
                lsi.SubItems.Add(lsii)
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("name"))
                lsi.SubItems.Add(lsii)
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("code"))
                lsi.SubItems.Add(lsii)
                ' The "enumvalue" attribute fills the column headed Value in SetInterface.
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("enumvalue"))
                lsi.SubItems.Add(lsii)
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("configlink"))
                lsi.SubItems.Add(lsii)

                Me.lsvSections.Items.Add(lsi)
            Next
        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists page elements with title, name and a Module cell that marks each page as remote or
    ''' local. The Description column set up in SetInterface is left blank by this method.
    ''' </summary>
    Private Sub SetPageView(ByRef xmlPage As XmlElement, Optional ByVal ScanCurrent As Boolean = False)

        Dim lsi As ListViewItem
        Dim lsii As ListViewItem.ListViewSubItem

        Dim xmlChildSection As XmlElement

        Try
            Me.lsvPages.Items.Clear()

            ' Check if pages node has been passed
            If xmlPage Is Nothing OrElse xmlPage.ChildNodes.Count = 0 Then
                ' Display message indicating no pages are available
                lsi = New ListViewItem("N/A")
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "None")
                lsi.SubItems.Add(lsii)
                Me.lsvPages.Items.Add(lsi)
                Return
            End If

            For Each xmlChild As XmlElement In xmlPage.SelectNodes("*")

                xmlChildSection = xmlChild

                ' Check if this page is valid
                If xmlChildSection.HasAttribute("error") Then
                    ' Update error label and add a warning
                    CType(pagePages.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Color.Red
                    ' Page problems are labelled "Error", and the Task in pagePages' Tag is turned
                    ' red.
                    lsi = New ListViewItem("Error")
                    lsi.ForeColor = Color.Red
                    ErrorFound = True
                Else
                    ' Requirements are met
                    lsi = New ListViewItem("Valid")
                End If

                ' Link the listview item to the xml node for efficient look-up
                lsi.Tag = xmlChildSection
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("title"))
                lsi.SubItems.Add(lsii)
                lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, xmlChildSection.GetAttribute("name"))
                lsi.SubItems.Add(lsii)

                ' Only the presence of "qpguid" matters, not its value, so even an empty qpguid
                ' attribute marks the page "remote".
                If xmlChildSection.HasAttribute("qpguid") Then
                    lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "remote")
                Else
                    lsii = New System.Windows.Forms.ListViewItem.ListViewSubItem(lsi, "local")
                End If
                lsi.SubItems.Add(lsii)

                ' The row's Tag already holds the page element, so code that gets a selected row
                ' can read any of its attributes without searching the XML again.
                Me.lsvPages.Items.Add(lsi)
            Next
        Catch ex As Exception
            ' Handle any errors raised by the object
            ExceptionManager.Publish(ex)
        End Try
    End Sub

End Class
