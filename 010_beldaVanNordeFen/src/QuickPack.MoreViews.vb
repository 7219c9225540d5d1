' Fills four list views on the QuickPack form (settings, modules, tasks and links) from XML
' elements, adding one row per child element. A row whose element has an "error" attribute is
' drawn in red, turns the matching task-pane task red and sets the shared ErrorFound flag. Each
' Set...View method clears its list first, so calling it again replaces the rows instead of
' appending them. A missing or childless element yields a single "N/A" / "None" placeholder row.
' PackOperation creates the pack or unpack state machine on demand, and PackInfo only stores a
' ConfigItem.
Imports beldaVan.NordeFen.Config

Imports System.Xml
Imports Xceed.SmartUI
Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.OfficeTaskPane
Imports System.ComponentModel

Imports Infragistics.Win.UltraWinTabControl

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region "  Windows Form Designer generated code  "

    ''' <summary>
    ''' Each row shows a status label in the first column, then the element's title, name and
    ''' description attributes. Any exception is published and swallowed, so a failure partway
    ''' through leaves the rows added before it in the list.
    ''' </summary>
    Private Sub SetSettingView(ByRef xmlSetting As XmlElement, Optional ByVal ScanCurrent As Boolean = False)
        Try
            lsvSettings.Items.Clear()
            ' ChildNodes.Count also counts text and comment nodes, while the loop keeps only
            ' elements. An element whose only child is a comment passes this check but adds no
            ' rows, and the list is left empty rather than showing the placeholder.
            If xmlSetting Is Nothing OrElse xmlSetting.ChildNodes.Count = 0 Then
                Dim lvwItem As New System.Windows.Forms.ListViewItem("N/A")
                Dim lvwSubItem As New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, "None")
                lvwItem.SubItems.Add(lvwSubItem)
                lsvSettings.Items.Add(lvwItem)
            Else
                Dim xml As XmlElement
                ' Only child elements are listed; comment and text nodes are skipped.
                For Each xml In xmlSetting.SelectNodes("*")
                    Dim lvwItem As System.Windows.Forms.ListViewItem
                    Dim lvwSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
                    If xml.HasAttribute("error") Then
                        ' The task is chosen by the presence of the attribute, not its value. The
                        ' Tag must hold an OfficeTaskPane.Task, or DirectCast throws and the catch
                        ' below ends the fill early. The task colour is only ever set to red here
                        ' and is never reset by these methods.
                        DirectCast(pageSettings.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Drawing.Color.Red
                        lvwItem = New System.Windows.Forms.ListViewItem("Conflict")
                        lvwItem.ForeColor = Drawing.Color.Red
                        ' ErrorFound is only ever set to True in this file, so one bad element in
                        ' any of the four views stays recorded across later refills.
                        ErrorFound = True
                    Else
                        lvwItem = New System.Windows.Forms.ListViewItem("Valid")
                    End If
                    ' The row keeps a reference to its source element, so code handling the list
                    ' can get back to the full XML behind a row.
                    lvwItem.Tag = xml
                    ' GetAttribute returns an empty string when the attribute is absent, so a
                    ' missing title shows as an empty cell instead of raising an error.
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("title"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("name"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("description"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lsvSettings.Items.Add(lvwItem)
                Next
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SetSettingView for modules, with different columns: name, desktopsrc, mobilesrc and
    ''' editsrc. Flagged rows read "Error" instead of "Conflict" and colour the pageModules task.
    ''' </summary>
    Private Sub SetModulesView(ByRef xmlModule As XmlElement, Optional ByVal ScanCurrent As Boolean = False)
        Try
            lsvModules.Items.Clear()
            ' For example, an element holding only whitespace text still has one child node, so it
            ' skips the placeholder and ends with an empty list.
            If xmlModule Is Nothing OrElse xmlModule.ChildNodes.Count = 0 Then
                Dim lvwItem As New System.Windows.Forms.ListViewItem("N/A")
                Dim lvwSubItem As New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, "None")
                lvwItem.SubItems.Add(lvwSubItem)
                lsvModules.Items.Add(lvwItem)
            Else
                Dim xml As XmlElement
                For Each xml In xmlModule.SelectNodes("*")
                    Dim lvwItem As System.Windows.Forms.ListViewItem
                    Dim lvwSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
                    If xml.HasAttribute("error") Then
                        DirectCast(pageModules.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Drawing.Color.Red
                        lvwItem = New System.Windows.Forms.ListViewItem("Error")
                        lvwItem.ForeColor = Drawing.Color.Red
                        ErrorFound = True
                    Else
                        lvwItem = New System.Windows.Forms.ListViewItem("Valid")
                    End If
                    ' The Tag ties the row back to its module element for later lookups.
                    lvwItem.Tag = xml
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("name"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("desktopsrc"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("mobilesrc"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("editsrc"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lsvModules.Items.Add(lvwItem)
                Next
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for tasks. The columns are title, taskid, taskguid and classname, and flagged
    ''' rows colour the pageTasks task.
    ''' </summary>
    Private Sub SetTasksView(ByRef xmlTasks As XmlElement, Optional ByVal ScanCurrent As Boolean = False)
        Try
            lsvTasks.Items.Clear()
            If xmlTasks Is Nothing OrElse xmlTasks.ChildNodes.Count = 0 Then
                Dim lvwItem As New System.Windows.Forms.ListViewItem("N/A")
                Dim lvwSubItem As New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, "None")
                lvwItem.SubItems.Add(lvwSubItem)
                lsvTasks.Items.Add(lvwItem)
            Else
                Dim xml As XmlElement
                For Each xml In xmlTasks.SelectNodes("*")
                    Dim lvwItem As System.Windows.Forms.ListViewItem
                    Dim lvwSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
                    If xml.HasAttribute("error") Then
                        ' As in the other views, pageTasks.Tag must be a Task, or the cast fails
                        ' and the rest of the elements are not listed.
                        DirectCast(pageTasks.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Drawing.Color.Red
                        lvwItem = New System.Windows.Forms.ListViewItem("Error")
                        lvwItem.ForeColor = Drawing.Color.Red
                        ErrorFound = True
                    Else
                        lvwItem = New System.Windows.Forms.ListViewItem("Valid")
                    End If
                    lvwItem.Tag = xml
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("title"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("taskid"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("taskguid"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("classname"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lsvTasks.Items.Add(lvwItem)
                Next
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for links. The columns are title, taskid and parent, and flagged rows colour
    ''' the pageLinks task.
    ''' </summary>
    Private Sub SetLinksView(ByRef xmlLinks As XmlElement, Optional ByVal ScanCurrent As Boolean = False)
        Try
            lsvLinks.Items.Clear()
            If xmlLinks Is Nothing OrElse xmlLinks.ChildNodes.Count = 0 Then
                Dim lvwItem As New System.Windows.Forms.ListViewItem("N/A")
                Dim lvwSubItem As New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, "None")
                lvwItem.SubItems.Add(lvwSubItem)
                lsvLinks.Items.Add(lvwItem)
            Else
                Dim xml As XmlElement
                For Each xml In xmlLinks.SelectNodes("*")
                    Dim lvwItem As System.Windows.Forms.ListViewItem
                    Dim lvwSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
                    If xml.HasAttribute("error") Then
                        DirectCast(pageLinks.Tag, Xceed.SmartUI.Controls.OfficeTaskPane.Task).ForeColor = Drawing.Color.Red
                        lvwItem = New System.Windows.Forms.ListViewItem("Error")
                        lvwItem.ForeColor = Drawing.Color.Red
                        ErrorFound = True
                    Else
                        lvwItem = New System.Windows.Forms.ListViewItem("Valid")
                    End If
                    lvwItem.Tag = xml
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("title"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("taskid"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    ' The parent attribute is shown exactly as stored and is not checked against
                    ' any other list.
                    lvwSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvwItem, xml.GetAttribute("parent"))
                    lvwItem.SubItems.Add(lvwSubItem)
                    lsvLinks.Items.Add(lvwItem)
                Next
            End If
        Catch ex As Exception
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub

#End Region

#Region "  Declarations  "
    ''' <summary>
    ''' All of these are declared WithEvents, so Handles clauses elsewhere in the class can bind to
    ''' their events. Assigning a new instance moves those handlers to it.
    ''' </summary>
    Private WithEvents _Scan As System.Timers.Timer
    Private WithEvents aLinkTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aTaskTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aSettingTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aPageTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aSectionTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aFileTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aModuleTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aDependTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task
    Private WithEvents aSPTask As Xceed.SmartUI.Controls.OfficeTaskPane.Task

    Private WithEvents _Timer As System.Timers.Timer

#End Region

#Region "  Properties "

    ''' <summary>
    ''' These are public WithEvents fields, so outside code can replace them. A replacement picks up
    ''' the class's handlers, and the old instance loses them.
    ''' </summary>
    Public WithEvents Pack As beldaVan.NordeFen.Pack.PackStateMachine
    Public WithEvents UnPack As beldaVan.NordeFen.UnPack.UnPackStateMachine

    ''' <summary>
    ''' The setter only ever creates the machine for the chosen operation, and only when none exists
    ''' yet. Any value other than Pack creates UnPack. For example, setting Pack and then another
    ''' value leaves both machines alive, and setting Pack a second time reuses the first
    ''' PackStateMachine.
    ''' </summary>
    Public Property PackOperation() As PackOperations
        Get
            Return _PackOperation
        End Get
        Set(ByVal Value As PackOperations)
            ' The backing field is stored before the machine is created, so a constructor
            ' exception leaves PackOperation already changed.
            _PackOperation = Value
            If _PackOperation = PackOperations.Pack Then
                If Pack Is Nothing Then Pack = New beldaVan.NordeFen.Pack.PackStateMachine
            Else
                If UnPack Is Nothing Then UnPack = New beldaVan.NordeFen.UnPack.UnPackStateMachine
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the ConfigItem with no checks and does not pass it to Pack or UnPack. Any use of it
    ''' happens in other code.
    ''' </summary>
    Public Property PackInfo() As ConfigItem
        Get
            Return _PackInfo
        End Get
        Set(ByVal Value As ConfigItem)
            _PackInfo = Value
        End Set
    End Property

#End Region

End Class
