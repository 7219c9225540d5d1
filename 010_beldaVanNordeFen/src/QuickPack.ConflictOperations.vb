' Resolves conflicts shown in the QuickPack form's list views by editing the XmlElement stored in
' each ListViewItem's Tag and recoloring the row. The shared field curWindow selects which list
' view an operation works on, so each method is a Select Case over WindowTypes with one branch per
' list. Red rows are unresolved. Resolving one sets attributes such as qpvalid, qpskip, qpreplace
' or qpignore, removes error and usually qpalter, and turns the row green (resolved) or blue
' (ignored). The single-item operations act on SelectedItems(0), while the bulk ones walk every
' row and act only on red rows, or on Conflict rows for auto alteration. Table alteration can
' first register a missing table through ConfigDB and SyncField, then retry the comparison.
Imports System.IO
Imports System.Xml
Imports beldaVan
Imports beldaVan.Data
Imports beldaVan.Factory.Configuration
Imports beldaVan.NordeFen.Objects
Imports beldaVan.NordeFen.Support
Imports PriteLix
Imports PriteLix.Support
Imports System.Runtime.InteropServices
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.FileSystem
Imports Xceed.Zip

Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Popup Menu Operation "

    ''' <summary>
    ''' Lets the user fix the selected conflict by hand. For a file, a replacement is copied into
    ''' the web directory; for a table, the TableConflict editor opens, after the table is
    ''' registered in the configuration database if the element has no qptableid. Depend, Links,
    ''' Logs and Modules have no action, and SP only shows a message. Any exception, including
    ''' indexing SelectedItems(0) when nothing is selected, is shown in a message box and published.
    ''' </summary>
    Private Sub AlterOperation()
        Try
            ' curWindow names the list currently shown, and each branch reads the selected row of
            ' that list only.
            Select Case curWindow
                Case WindowTypes.Depend

                Case WindowTypes.File
                    'Alter the web site's file
                    If Not lsvFiles.SelectedItems(0) Is Nothing Then
                        ' Builds a two-entry filter whose first pattern is the exact file name
                        ' from column 1, so by default only a file with that name is listed. For a
                        ' row named site.css the filter is "site.css (site.css)|site.css|All files
                        ' (*.*)|*.*".
                        OpenFileDialog1.Filter = lsvFiles.SelectedItems(0).SubItems(1).Text & " (" & lsvFiles.SelectedItems(0).SubItems(1).Text & ")|" & lsvFiles.SelectedItems(0).SubItems(1).Text & "|All files (*.*)|*.*"
                        OpenFileDialog1.FilterIndex = 1
                        ' Browsing starts in the configured web directory, and CheckFileExists
                        ' makes the dialog refuse names that do not exist.
                        OpenFileDialog1.InitialDirectory = Pack.Configuration.WebDirectory
                        OpenFileDialog1.CheckFileExists = True
                        OpenFileDialog1.Title = "Locate File"
                        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Try
                                ' The target folder is WebDirectory joined directly to the
                                ' relative path in column 4 with no separator added, so one of the
                                ' two parts must supply it. The folder is created first because
                                ' File.Copy does not create missing directories.
                                If Not IO.Directory.Exists(Pack.Configuration.WebDirectory & lsvFiles.SelectedItems(0).SubItems(4).Text) Then
                                    IO.Directory.CreateDirectory(Pack.Configuration.WebDirectory & lsvFiles.SelectedItems(0).SubItems(4).Text)
                                End If
                                ' Copies the chosen file over the target with overwrite enabled.
                                ' The destination keeps the listed file name from column 1,
                                ' whatever name the user picked.
                                IO.File.Copy(OpenFileDialog1.FileName, Pack.Configuration.WebDirectory & lsvFiles.SelectedItems(0).SubItems(4).Text & "\" & lsvFiles.SelectedItems(0).SubItems(1).Text, True)
                                ' The Tag holds the XmlElement behind this row, so the resolution
                                ' is recorded on that node itself: qpignore and qpvalid are set
                                ' and error is removed.
                                CType(lsvFiles.SelectedItems(0).Tag, System.Xml.XmlElement).SetAttribute("qpignore", "1")
                                CType(lsvFiles.SelectedItems(0).Tag, System.Xml.XmlElement).SetAttribute("qpvalid", "1")
                                CType(lsvFiles.SelectedItems(0).Tag, System.Xml.XmlElement).RemoveAttribute("error")
                                ' Pending in green marks the row resolved and keeps it apart from
                                ' the Replace and Ignore states used by the other operations.
                                lsvFiles.SelectedItems(0).Text = "Pending"
                                lsvFiles.SelectedItems(0).ForeColor = Color.Green
                            Catch exp As Exception
                                MessageBox.Show(exp.Message, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ExceptionManager.Publish(exp)
                            End Try
                        End If
                    End If
                Case WindowTypes.Links

                Case WindowTypes.Logs

                Case WindowTypes.Modules

                Case WindowTypes.SP
                    ' Stored procedures have no manual alteration; this message is the whole
                    ' action for the branch.
                    MessageBox.Show("Not implemented.", "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case WindowTypes.Table
' The code jumps back to TryAgain once, after the table is registered below. By then qptableid is
' set, so the second pass takes the comparison branch.
TryAgain:
                    ' qptableid links the element to a table record in the configuration database;
                    ' the Else branch handles an element that has none.
                    If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qptableid") = True Then
                        Dim alter As New TableConflict
                        alter.Configuration = Me.UnPack.Configuration
                        ' Gives the editor the element, its stored table id and the configuration
                        ' connection string. HasIssues then decides whether the user has to see
                        ' the dialog at all.
                        alter.LoadTable(CType(lsvTables.SelectedItems(0).Tag, XmlElement), CInt(CType(lsvTables.SelectedItems(0).Tag, XmlElement).GetAttribute("qptableid")), Me.ConfigurationList.ConnectionString)
                        If alter.HasIssues = True Then
                            ' Only an OK result marks the table resolved; cancelling leaves the
                            ' row and its error attribute as they were.
                            If alter.ShowDialog(Me) = DialogResult.OK Then
                                CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                                If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qpalter") = True Then
                                    CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("qpalter")
                                End If
                                ' qpalter is removed and qpskip is set, the same marking used for
                                ' a resolved table by DropOperation and AutoAlterOperation.
                                CType(lsvTables.SelectedItems(0).Tag, XmlElement).SetAttribute("qpskip", "1")
                                lsvTables.SelectedItems(0).Text = "Valid"
                                lsvTables.SelectedItems(0).ForeColor = Color.Green
                            End If
                        Else
                            ' When there are no issues, the row is marked valid without showing
                            ' the dialog.
                            CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("error")
                            If CType(lsvTables.SelectedItems(0).Tag, XmlElement).HasAttribute("qpalter") = True Then
                                CType(lsvTables.SelectedItems(0).Tag, XmlElement).RemoveAttribute("qpalter")
                            End If
                            CType(lsvTables.SelectedItems(0).Tag, XmlElement).SetAttribute("qpskip", "1")
                            lsvTables.SelectedItems(0).Text = "Valid"
                            lsvTables.SelectedItems(0).ForeColor = Color.Green
                        End If
                    Else
                        ' Without qptableid the user may register the table. AddConfigTables
                        ' creates a record whose two name arguments both get the element's name
                        ' and returns its id, SyncField is called with that id, and the id is
                        ' stored on the element before the retry.
                        If MessageBox.Show("No table data can be read from beldaVan. Do you want to read the current table in and compare?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            Dim obj As New ConfigDB(Me.ConfigurationList.ConnectionString)
                            Dim myid As Integer = obj.AddConfigTables(0, CType(lsvTables.SelectedItems(0).Tag, XmlElement).GetAttribute("name"), CType(lsvTables.SelectedItems(0).Tag, XmlElement).GetAttribute("name"), 0, 0, 1, 0, "", False, "", 0)
                            Me.UnPack.Configuration.SyncField(myid, True)
                            ' SetAttribute takes a string, so the Integer id is converted
                            ' implicitly.
                            CType(lsvTables.SelectedItems(0).Tag, XmlElement).SetAttribute("qptableid", myid)
                            GoTo TryAgain
                        End If
                        ' Reached only when the user declines registration, because Yes jumps to
                        ' TryAgain. The editor opens with id -1, its result is ignored, and the
                        ' row keeps its conflict state.
                        Dim alter As New TableConflict
                        alter.Configuration = Me.UnPack.Configuration
                        alter.LoadTable(CType(lsvTables.SelectedItems(0).Tag, XmlElement), -1, Me.ConfigurationList.ConnectionString)
                        alter.ShowDialog(Me)
                    End If
            End Select
        Catch exp As Exception
            MessageBox.Show(exp.Message, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ExceptionManager.Publish(exp)
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Runs automatic alteration over every table row whose text is Conflict, in list order; the
    ''' other window types do nothing. Rows are matched by text, not by color. For each row,
    ''' AutoTable prepares an AutoStatus dialog, which is shown only when AutoTable returns True,
    ''' and a Yes answer marks the row valid. Rows without qptableid get the same register-and-retry
    ''' offer as AlterOperation. Because the Try surrounds the loop, one exception stops all
    ''' remaining rows.
    ''' </summary>
    Private Sub AutoAlterOperation()

        Try
            Select Case curWindow
                Case WindowTypes.Depend

                Case WindowTypes.File

                Case WindowTypes.Links

                Case WindowTypes.Logs

                Case WindowTypes.Modules

                Case WindowTypes.SP

                Case WindowTypes.Table
                    'Do auto-sync against a blank item and make sure all fields are covered.
                    Dim myItem As ListViewItem
                    Dim myState As AutoStatus
                    For Each myItem In lsvTables.Items
                        If myItem.Text = "Conflict" Then
                            ' Scrolls the row into view so the user can see which table the next
                            ' dialog is about.
                            myItem.EnsureVisible()
TryAgain:
                            If CType(myItem.Tag, XmlElement).HasAttribute("qptableid") Then
                                myState = New AutoStatus
                                myState.Configuration = Me.UnPack.Configuration
                                ' The dialog title carries the table name; a table named Orders
                                ' gives the title "Orders (Auto Alter)".
                                myState.Text = CType(myItem.Tag, XmlElement).GetAttribute("name") & " (Auto Alter)"
                                ' When AutoTable returns False, no dialog is shown and the row
                                ' stays Conflict.
                                If myState.AutoTable(CType(myItem.Tag, XmlElement), CInt(CType(myItem.Tag, XmlElement).GetAttribute("qptableid")), Me.ConfigurationList.ConnectionString) = True Then
                                    ' For this dialog, Yes rather than OK is the accepting result.
                                    If myState.ShowDialog(Me) = DialogResult.Yes Then
                                        CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                        If CType(myItem.Tag, XmlElement).HasAttribute("qpalter") Then
                                            CType(myItem.Tag, XmlElement).RemoveAttribute("qpalter")
                                        End If
                                        CType(myItem.Tag, XmlElement).SetAttribute("qpskip", "1")
                                        myItem.Text = "Valid"
                                        myItem.ForeColor = Color.Green
                                    End If
                                Else

                                End If
                            Else
                                ' Declining leaves the row as Conflict and moves to the next row.
                                ' Accepting registers the table and jumps back to TryAgain, now
                                ' with qptableid present, so this prompt appears at most once per
                                ' row.
                                If MessageBox.Show("No table data can be read from beldaVan for " & CType(myItem.Tag, XmlElement).GetAttribute("name") & ". Do you want to read the current table in?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                    Dim obj As New ConfigDB(Me.ConfigurationList.ConnectionString)
                                    Dim myid As Integer = obj.AddConfigTables(0, CType(myItem.Tag, XmlElement).GetAttribute("name"), CType(myItem.Tag, XmlElement).GetAttribute("name"), 0, 0, 1, 0, "", False, "", 0)
                                    Me.UnPack.Configuration.SyncField(myid, True)
                                    CType(myItem.Tag, XmlElement).SetAttribute("qptableid", myid)
                                    GoTo TryAgain
                                End If
                            End If
                        End If
                    Next
            End Select
        Catch exp As Exception
            MessageBox.Show(exp.Message, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ExceptionManager.Publish(exp)
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Replaces the selected item with the packed version after the user confirms. A file is only
    ''' flagged with qpreplace and shown as Replace. Stored procedures and tables are loaded at once
    ''' through LoadASP or LoadATable and marked valid only when that call returns True. An element
    ''' without a name attribute is refused with a message. Exceptions are published but not shown,
    ''' and other window types do nothing.
    ''' </summary>
    Private Sub DropOperation()
        Try
            Select Case curWindow
                Case WindowTypes.File
                    ' The name attribute identifies what to replace; without it the row cannot be
                    ' acted on.
                    If CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("name") Then
                        If MessageBox.Show("Are you sure you want to replace the file (if exists) with a new file?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            If CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("error") Then
                                CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).RemoveAttribute("error")
                            End If
                            If CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("qpalter") Then
                                CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).RemoveAttribute("qpalter")
                            End If
                            ' Nothing is copied here. qpreplace together with qpvalid records that
                            ' the file is to be replaced, and Replace in green shows that state.
                            CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpreplace", "1")
                            CType(lsvFiles.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                            lsvFiles.SelectedItems.Item(0).Text = "Replace"
                            lsvFiles.SelectedItems.Item(0).ForeColor = Color.Green
                        End If
                    Else
                        MessageBox.Show("Unable to locate file for operation. Configuration file has been tampered with.", "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Case WindowTypes.SP
                    If CType(lsvSPs.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("name") Then
                        If MessageBox.Show("Are you sure you want to replace the stored procedure (if exists) with the new one?", "Stored Procedure Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            ' When LoadASP returns False, the row is left as it was and no message
                            ' is shown.
                            If UnPack.Configuration.LoadASP(CType(lsvSPs.SelectedItems.Item(0).Tag, Xml.XmlElement).GetAttribute("name")) = True Then
                                CType(lsvSPs.SelectedItems.Item(0).Tag, Xml.XmlElement).RemoveAttribute("error")
                                CType(lsvSPs.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpskip", "1")
                                CType(lsvSPs.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                                ' The row shows Valid rather than Replace because the procedure
                                ' has already been loaded at this point.
                                lsvSPs.SelectedItems.Item(0).Text = "Valid"
                                lsvSPs.SelectedItems.Item(0).ForeColor = Color.Green
                            End If
                        End If
                    Else
                        MessageBox.Show("Unable to locate stored procedure for operation. Configuration file has been tampered with.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                Case WindowTypes.Table
                    If CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("name") Then
                        If MessageBox.Show("Are you sure you want to replace the table (if exists) with a new table?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            ' The second argument is passed empty, and the row changes only when
                            ' LoadATable reports success.
                            If UnPack.Configuration.LoadATable(CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).GetAttribute("name"), "") = True Then
                                If CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("error") Then
                                    CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).RemoveAttribute("error")
                                End If
                                If CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).HasAttribute("qpalter") Then
                                    CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).RemoveAttribute("qpalter")
                                End If
                                CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpskip", "1")
                                CType(lsvTables.SelectedItems.Item(0).Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                                lsvTables.SelectedItems.Item(0).Text = "Valid"
                                lsvTables.SelectedItems.Item(0).ForeColor = Color.Green
                            End If
                        End If
                    Else
                        MessageBox.Show("Unable to locate table name for operation. Configuration file has been tampered with.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
            End Select
        Catch exp As Exception
            ' Errors here are published but not displayed, so a failure leaves the row unchanged
            ' without telling the user.
            ExceptionManager.Publish(exp)
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Bulk form of DropOperation. After one confirmation, every red row of the current list whose
    ''' Tag is an XmlElement gets the same treatment as a single drop. Green and blue rows are
    ''' skipped, so running it again does not reload items already resolved. A red row without a
    ''' name shows a message and the loop goes on, and rows whose load returns False stay red.
    ''' </summary>
    Private Sub DropAllOperation()
        Try
            Select Case curWindow
                Case WindowTypes.File
                    If MessageBox.Show("Are you sure you want to replace the file (if exists) with a new file?", "File Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Dim myItem As ListViewItem
                        For Each myItem In lsvFiles.Items
                            ' Color.Equals compares the stored color, so only rows set to the
                            ' named Color.Red match. AndAlso keeps the Tag type check from running
                            ' for rows of other colors, and the check requires the exact
                            ' XmlElement type.
                            If myItem.ForeColor.Equals(Color.Red) = True AndAlso myItem.Tag.GetType Is GetType(XmlElement) Then
                                If CType(myItem.Tag, Xml.XmlElement).HasAttribute("name") Then
                                    If CType(myItem.Tag, Xml.XmlElement).HasAttribute("error") Then
                                        CType(myItem.Tag, Xml.XmlElement).RemoveAttribute("error")
                                    End If
                                    If CType(myItem.Tag, Xml.XmlElement).HasAttribute("qpalter") Then
                                        CType(myItem.Tag, Xml.XmlElement).RemoveAttribute("qpalter")
                                    End If
                                    ' As with a single file drop, the file is only flagged for
                                    ' replacement here.
                                    CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpreplace", "1")
                                    CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                                    myItem.Text = "Replace"
                                    myItem.ForeColor = Color.Green
                                Else
                                    MessageBox.Show("Unable to locate file for operation. Configuration file has been tampered with.", "File Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End If
                        Next
                    End If
                Case WindowTypes.SP
                    If MessageBox.Show("Are you sure you want to replace ALL the stored procedures (if exists) with the new one?", "Stored Procedure Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Dim myItem As ListViewItem
                        For Each myItem In lsvSPs.Items
                            ' Same selection rule as the file branch: only red rows whose Tag is
                            ' an XmlElement.
                            If myItem.ForeColor.Equals(Color.Red) = True AndAlso myItem.Tag.GetType Is GetType(XmlElement) Then
                                If CType(myItem.Tag, Xml.XmlElement).HasAttribute("name") Then
                                    ' Procedures are loaded one at a time by name. A failed load
                                    ' leaves that row red and the loop moves on.
                                    If UnPack.Configuration.LoadASP(CType(myItem.Tag, Xml.XmlElement).GetAttribute("name")) = True Then
                                        CType(myItem.Tag, Xml.XmlElement).RemoveAttribute("error")
                                        CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpskip", "1")
                                        CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                                        myItem.Text = "Valid"
                                        myItem.ForeColor = Color.Green
                                    End If
                                Else
                                    MessageBox.Show("Unable to locate table name for operation. Configuration file has been tampered with.", "Stored Procedure Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End If
                        Next
                    End If

                Case WindowTypes.Table
                    If MessageBox.Show("Are you sure you want to replace ALL the tables (if exists) with a new table?", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Dim myItem As ListViewItem
                        For Each myItem In lsvTables.Items
                            If myItem.ForeColor.Equals(Color.Red) = True AndAlso myItem.Tag.GetType Is GetType(XmlElement) Then
                                If CType(myItem.Tag, Xml.XmlElement).HasAttribute("name") Then
                                    If UnPack.Configuration.LoadATable(CType(myItem.Tag, Xml.XmlElement).GetAttribute("name"), "") = True Then
                                        If CType(myItem.Tag, Xml.XmlElement).HasAttribute("error") Then
                                            CType(myItem.Tag, Xml.XmlElement).RemoveAttribute("error")
                                        End If
                                        If CType(myItem.Tag, Xml.XmlElement).HasAttribute("qpalter") Then
                                            CType(myItem.Tag, Xml.XmlElement).RemoveAttribute("qpalter")
                                        End If
                                        ' Marked the same way as a single table drop: error and
                                        ' qpalter removed, qpskip and qpvalid set.
                                        CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpskip", "1")
                                        CType(myItem.Tag, Xml.XmlElement).SetAttribute("qpvalid", "1")
                                        myItem.Text = "Valid"
                                        myItem.ForeColor = Color.Green
                                    End If
                                Else
                                    MessageBox.Show("Unable to locate table name for operation. Configuration file has been tampered with.", "Table Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End If
                        Next
                    End If
            End Select
        Catch exp As Exception
            MessageBox.Show(exp.Message, "QuickPack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ExceptionManager.Publish(exp)
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Marks every red row of the current list as ignored. Error is removed, qpignore is set, and
    ''' the row shows Ignore in blue. Stored procedures and tables ask for confirmation first, and
    ''' tables also lose qpalter. Logs has no action. Exceptions are only published, so a failure on
    ''' one row stops the rows after it without a message.
    ''' </summary>
    Private Sub IgnoreAllOperation()
        Try
            Select Case curWindow
                Case WindowTypes.Depend
                    Dim myItem As ListViewItem
                    For Each myItem In lsvDepend.Items
                        ' A Select Case with the single clause Case Color.Red works as a filter,
                        ' so green and blue rows are left untouched. Every red row needs an
                        ' XmlElement Tag for the CType below.
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.File
                    Dim myItem As ListViewItem
                    For Each myItem In lsvFiles.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.Links
                    Dim myItem As ListViewItem
                    For Each myItem In lsvLinks.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                ' The Logs branch is empty. VB Case clauses do not fall through, so Logs never
                ' runs the Modules loop.
                Case WindowTypes.Logs
                Case WindowTypes.Modules
                    Dim myItem As ListViewItem
                    For Each myItem In lsvModules.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.Page
                    Dim myItem As ListViewItem
                    For Each myItem In lsvPages.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.Section
                    Dim myItem As ListViewItem
                    For Each myItem In lsvSections.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.Setting
                    Dim myItem As ListViewItem
                    For Each myItem In lsvSettings.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
                Case WindowTypes.SP
                    ' Confirmation is asked once for the whole list, and No leaves every row as it
                    ' was.
                    If MessageBox.Show("Are you sure?  Invalid stored procedures can cause objects errors.  Be sure the results are compatible.", "Stored Procedure Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes Then
                        Dim myItem As ListViewItem
                        For Each myItem In lsvSPs.Items
                            Select Case myItem.ForeColor
                                Case Color.Red
                                    CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                    CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                    myItem.Text = "Ignore"
                                    myItem.ForeColor = Color.Blue
                            End Select
                        Next
                    End If
                Case WindowTypes.Table
                    If MessageBox.Show("Are you sure?  Invalid tables can cause stored procedure and objects errors.  Be sure the table is the same.", "Table Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes Then
                        Dim myItem As ListViewItem
                        For Each myItem In lsvTables.Items
                            Select Case myItem.ForeColor
                                Case Color.Red
                                    CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                    ' Tables also clear qpalter, matching how the other methods
                                    ' resolve tables.
                                    If CType(myItem.Tag, XmlElement).HasAttribute("qpalter") = True Then
                                        CType(myItem.Tag, XmlElement).RemoveAttribute("qpalter")
                                    End If
                                    CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                    myItem.Text = "Ignore"
                                    myItem.ForeColor = Color.Blue
                            End Select
                        Next
                    End If
                ' Tasks uses the same pattern as the other lists, with no confirmation.
                Case WindowTypes.Tasks
                    Dim myItem As ListViewItem
                    For Each myItem In lsvTasks.Items
                        Select Case myItem.ForeColor
                            Case Color.Red
                                CType(myItem.Tag, XmlElement).RemoveAttribute("error")
                                CType(myItem.Tag, XmlElement).SetAttribute("qpignore", "1")
                                myItem.Text = "Ignore"
                                myItem.ForeColor = Color.Blue
                        End Select
                    Next
            End Select
        Catch exp As Exception
            ExceptionManager.Publish(exp)
        End Try
        Return
    End Sub

#End Region

End Class
