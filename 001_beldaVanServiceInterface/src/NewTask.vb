' Edits one scheduled task definition in a Windows form and builds a TaskAssembly object from what
' the user enters. The user either picks a DLL or gives assembly name details, and LoadFile or
' LoadAssembly loads that assembly. BuildAssChild then walks its references into the task's
' DependencyFiles map, and ReadClasses lists the task classes found in it. Every edit to a field
' is copied into theTask by a change handler, which then reruns ValidateTask to decide whether OK
' is enabled. theTask is created in the Load handler, so SetTask and all the change handlers need
' the form to have loaded first.
Imports beldaVan.Core
Imports System.Reflection
Imports System.IO
Imports beldaVan.Factory.Configuration
Imports beldaVan.Service.Interface.Collection
Imports beldaVan.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class NewTask

    ''' <summary>
    ''' Set by the caller; ValidateTask goes two Parent levels up from it to reach every hub
    ''' configuration when it checks for duplicate task IDs.
    ''' </summary>
    Friend aTasklist As beldaVan.Factory.Configuration.TaskList
    ''' <summary>
    ''' The task being built. It is created in NewTask_Load, and each change handler writes the
    ''' value of its control into it.
    ''' </summary>
    Friend theTask As beldaVan.Service.Interface.Collection.TaskAssembly
    Dim assemblyName As System.Reflection.AssemblyName
    ''' <summary>
    ''' Holds the assembly most recently loaded by LoadFile or LoadAssembly. ReadClasses reads its
    ''' types from here, so it must run after one of those calls.
    ''' </summary>
    Dim loadedAssembly As Assembly
    Dim args(0) As Object
    ''' <summary>
    ''' Stores the ID the task had when editing began. ValidateTask lets this one ID through its
    ''' duplicate check, so an existing task can be saved again under its own ID.
    ''' </summary>
    Dim StartID As Integer = 0
    ''' <summary>
    ''' Folder where task and dependency files are copied to, and where the open-file dialog starts.
    ''' </summary>
    Dim _DefaultDirectory As String = ""
    Public Property OrginalID() As Integer
        Get
            Return StartID
        End Get
        Set(ByVal Value As Integer)
            StartID = Value
        End Set
    End Property

    Public Property DefaultDirectory() As String
        Get
            Return _DefaultDirectory
        End Get
        Set(ByVal Value As String)
            _DefaultDirectory = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Xceed.SmartUI.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub NewTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' theTask has to exist before any control value below is changed, because the ValueChanged
        ' handlers write straight into it.
        theTask = New beldaVan.Service.Interface.Collection.TaskAssembly
        'Set initial defaults
        theTask.TaskGUID = Guid.NewGuid.ToString
        txtGUID.Text = theTask.TaskGUID
        ' Sets a default interval of one hour. The change raises numHour_ValueChanged, which
        ' stores it as "0,1,0,0" if the other spinners are at zero.
        numHour.Value = 1
        numMin.Value = 0
        numDay.Value = 0
        numSec.Value = 0
        cboType.Items.Clear()
        cboType.Items.Add("Maintenance")
        cboType.Items.Add("Standard")
        cboType.Items.Add("Critical")
        cboType.Text = "Select a type"
        ' The columns added below follow the order of the sub-items that FillDepend adds for each
        ' row: Major, Minor, Rev, Build, Date, Path.
        lsvDepend.Columns.Clear()
        lsvDepend.CheckBoxes = True
        lsvDepend.GridLines = True
        lsvDepend.FullRowSelect = True
        lsvDepend.Columns.Add("Filename", 50, HorizontalAlignment.Left)
        lsvDepend.Columns.Add("Major", 30, HorizontalAlignment.Center)
        lsvDepend.Columns.Add("Minor", 30, HorizontalAlignment.Center)
        lsvDepend.Columns.Add("Rev", 30, HorizontalAlignment.Center)
        lsvDepend.Columns.Add("Build", 30, HorizontalAlignment.Center)
        lsvDepend.Columns.Add("Date", 40, HorizontalAlignment.Center)
        lsvDepend.Columns.Add("Path", 150, HorizontalAlignment.Left)
    End Sub

    Friend Function SetTask(ByVal aTask As beldaVan.Service.Interface.Collection.TaskAssembly) As Boolean
        Dim filter As String = ""
        Try
            txtToken.Text = aTask.AssToken
            txtCulture.Text = aTask.AssCulture
            txtVersion.Text = aTask.AssVersion
            txtAssembly.Text = aTask.AssName
            txtGUID.Text = aTask.TaskGUID
            txtID.Text = CStr(aTask.TaskID)
            txtTitle.Text = aTask.TaskTitle
            chkIgnoreDB.Checked = aTask.IgnoreDB
            ' Set before the assembly is loaded so that ReadClasses can preselect the matching
            ' class in the combo box.
            theTask.ClassName = aTask.ClassName
            ' TaskInterval holds up to four comma-separated numbers that are filled from the right
            ' as seconds, minutes, hours and days. For example, "1,2,30,0" gives 1 day, 2 hours,
            ' 30 minutes and 0 seconds, and "2,15" gives 2 hours and 15 minutes. Each assignment
            ' raises a ValueChanged handler, which rewrites TaskInterval in the four-part form.
            Dim Intervals() As String = aTask.TaskInterval.Split(",")
            Select Case Intervals.Length
                Case 4
                    numSec.Value = CDec(Intervals(3))
                    numMin.Value = CDec(Intervals(2))
                    numHour.Value = CDec(Intervals(1))
                    numDay.Value = CDec(Intervals(0))
                Case 3
                    numSec.Value = CDec(Intervals(2))
                    numMin.Value = CDec(Intervals(1))
                    numHour.Value = CDec(Intervals(0))
                Case 2
                    numMin.Value = CDec(Intervals(1))
                    numHour.Value = CDec(Intervals(0))
                Case Else
                    numHour.Value = CDec(Intervals(0))
            End Select
            filter = txtAssembly.Text
            If txtVersion.Text.Length <> 0 Then filter &= ", Version=" & txtVersion.Text
            If txtCulture.Text.Length <> 0 Then filter &= ", Culture=" & txtCulture.Text
            If txtToken.Text.Length <> 0 Then filter &= ", PublicKeyToken=" & txtToken.Text
            Return LoadAssembly(filter)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' In a modal dialog, setting DialogResult closes the form and returns the result to the
        ' caller. A form shown modelessly is disposed instead.
        If Me.Modal Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Me.Modal Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the file is in the default directory and then points sourceFile at that copy. It
    ''' returns True if the file was already there, was copied, or the user chose to keep an
    ''' existing copy. It returns False if the copy fails, if the user cancels (which also sets
    ''' CancelAll), or if an exception is published.
    ''' </summary>
    Private Function CopyFile(ByRef sourceFile As beldaVan.Data.ConfigFile, ByRef CancelAll As Boolean) As Boolean
        Try
            ' The directory comparison ignores case, so a file already in the target folder is not
            ' copied again.
            If Path.GetDirectoryName(sourceFile.fullPath).ToLower = _DefaultDirectory.ToLower Then
                Return True
            ElseIf IO.File.Exists(_DefaultDirectory & "\" & sourceFile.fileName) Then
                Select Case MessageBox.Show("A file currently exists in the executable folder." & vbCr & vbCr & _
                    "File: " & sourceFile.ToString & "Yes - to copy over the existing file." & vbCr & _
                    "No - to use the existing file." & vbCr & "Cancel - to exit the operation.", "Task Manager", MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Warning)
                    Case DialogResult.Yes
                        Try : IO.File.Copy(sourceFile.fullPath, _DefaultDirectory & "\" & sourceFile.fileName, True)
                        Catch ex As Exception : MessageBox.Show(ex.Message, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error) : Return False : End Try
                    ' No keeps the existing file and falls through, so the paths below are still
                    ' pointed at the default directory.
                    Case DialogResult.No
                    Case DialogResult.Cancel : CancelAll = True : Return False
                End Select
            Else
                ' Creates the target folder if needed, then copies; a copy failure shows its
                ' message and returns False.
                Try : If Not Directory.Exists(_DefaultDirectory) Then Directory.CreateDirectory(_DefaultDirectory)
                    IO.File.Copy(sourceFile.fullPath, _DefaultDirectory & "\" & sourceFile.fileName, True)
                Catch ex As Exception : MessageBox.Show(ex.Message, "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Error) : Return False : End Try
            End If
            sourceFile.filePath = _DefaultDirectory
            sourceFile.fullPath = _DefaultDirectory & "\" & sourceFile.fileName
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Sub cmdDiscovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiscovery.Click
        ' CopyChildren begins as True and is set to False as soon as any one file fails to copy.
        Dim CancelAll As Boolean, CopyAll As Boolean, CopyChildren As Boolean = True

        OpenFileDialog1.DefaultExt = "dll"
        OpenFileDialog1.InitialDirectory = _DefaultDirectory
        OpenFileDialog1.AddExtension = True
        OpenFileDialog1.Filter = "DLL files (*.dll)|*.dll|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Title = "Select a Task DLL to read"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            If LoadFile(OpenFileDialog1.FileName) Then
                If MessageBox.Show("Do you want to copy task dependencies?", "Task Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then CopyAll = True
                For Each fileSearch As beldaVan.Data.ConfigFile In theTask.DependencyFiles.Values
                    ' VB's And binds tighter than Or, so this reads as (CopyAll And parent = -1)
                    ' Or parent = 0. The task file itself (parent 0) is always copied unless it is
                    ' ignored. Dependencies (parent -1) are copied only when the user agreed to
                    ' copy them.
                    If (CopyAll And fileSearch.fileParent = -1 Or fileSearch.fileParent = 0) And Not (fileSearch.fileIgnore) Then
                        If Not CopyFile(fileSearch, CancelAll) Then CopyChildren = False
                    ElseIf Not CopyAll And fileSearch.fileParent = -1 Then
                        fileSearch.fileIgnore = True
                    End If
                    ' Points TaskFile at the task DLL's location after copying, which is the
                    ' default directory if the copy went ahead.
                    If fileSearch.fileParent = 0 Then theTask.TaskFile = fileSearch.fullPath
                    ' Both statements on this line belong to the If. A cancel clears the task file
                    ' box and stops the loop, leaving the remaining files unprocessed.
                    If CancelAll Then txtTaskfile.Text = "" : Exit Sub
                Next
                If Not CopyChildren Then
                    MessageBox.Show("Some files were not successful in copying.", "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                txtTaskfile.Text = theTask.TaskFile
            Else
                txtTaskfile.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the references of tAssembly recursively and records each one in
    ''' theTask.DependencyFiles, keyed by file name and tagged with ParentID. The callers pass -1,
    ''' and the recursion passes the same value on, so every dependency ends up marked -1. Only
    ''' names not yet in the map are walked further, which stops reference cycles and visits each
    ''' name once. It returns True even after an exception has been published.
    ''' </summary>
    Private Function BuildAssChild(ByRef tAssembly As Assembly, Optional ByVal ParentID As Integer = 0) As Boolean
        Try
            Dim r As AssemblyName
            Dim aFile As beldaVan.Data.ConfigFile
            Dim r2 As Assembly
            Dim fileSearch As beldaVan.Data.ConfigFile

            For Each r In tAssembly.GetReferencedAssemblies
                r2 = Assembly.LoadWithPartialName(r.FullName)
                ' A reference that cannot be located is left out, and the walk goes on with the rest.
                If r2 Is Nothing Then Continue For
                ' The version stored is the one in the reference, not necessarily the version of
                ' the file that was found.
                aFile = beldaVan.Data.ConfigFile.sReadFile(r2.Location.ToString)
                aFile.fileMajor = r.Version.Major
                aFile.fileMinor = r.Version.Minor
                aFile.fileRev = r.Version.Revision
                aFile.fileBuild = r.Version.Build
                aFile.fileParent = ParentID
                If theTask.DependencyFiles.ContainsKey(aFile.fileName) Then
                    fileSearch = CType(theTask.DependencyFiles(aFile.fileName), beldaVan.Data.ConfigFile)
                    If aFile.fileMajor > fileSearch.fileMajor Or (aFile.fileMajor = fileSearch.fileMajor And aFile.fileMinor > fileSearch.fileMinor) Or _
                    (aFile.fileMajor = fileSearch.fileMajor And aFile.fileMinor = fileSearch.fileMinor And aFile.fileBuild > fileSearch.fileBuild) Or _
                    (aFile.fileMajor = fileSearch.fileMajor And aFile.fileMinor >= fileSearch.fileMinor And aFile.fileBuild = fileSearch.fileBuild And aFile.fileRev > fileSearch.fileRev) Then
                        theTask.DependencyFiles(aFile.fileName) = aFile
                    End If
                Else
                    theTask.DependencyFiles.Add(aFile.fileName, aFile)
                    If Not BuildAssChild(r2, ParentID) Then Return False
                End If
            Next
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the dependency list view from DependencyFiles. When the map is empty it shows a
    ''' single "No Dependencies" row. It returns False only if an exception is published.
    ''' </summary>
    Private Function FillDepend() As Boolean
        Dim x As String
        Dim itmAss As beldaVan.Data.ConfigFile

        Try
            lsvDepend.Items.Clear()
            If theTask.DependencyFiles.Count = 0 Then
                lsvDepend.Items.Add("No Dependencies")
            Else
                For Each x In theTask.DependencyFiles.Keys
                    itmAss = CType(theTask.DependencyFiles(x), beldaVan.Data.ConfigFile)
                    Dim itmMain As New ListViewItem(itmAss.fileName)
                    ' Only the task DLL itself (parent 0) starts checked.
                    If itmAss.fileParent = 0 Then itmMain.Checked = True
                    Dim subZero As New ListViewItem.ListViewSubItem(itmMain, CStr(itmAss.fileMajor))
                    itmMain.SubItems.Add(subZero)
                    subZero = New ListViewItem.ListViewSubItem(itmMain, CStr(itmAss.fileMinor))
                    itmMain.SubItems.Add(subZero)
                    subZero = New ListViewItem.ListViewSubItem(itmMain, CStr(itmAss.fileRev))
                    itmMain.SubItems.Add(subZero)
                    subZero = New ListViewItem.ListViewSubItem(itmMain, CStr(itmAss.fileBuild))
                    itmMain.SubItems.Add(subZero)
                    subZero = New ListViewItem.ListViewSubItem(itmMain, CStr(itmAss.fileDate))
                    itmMain.SubItems.Add(subZero)
                    subZero = New ListViewItem.ListViewSubItem(itmMain, itmAss.fullPath)
                    itmMain.SubItems.Add(subZero)
                    lsvDepend.Items.Add(itmMain)
                Next
            End If
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads a task DLL from a path and fills the form from it. Dependencies are gathered first
    ''' with parent -1, and then the DLL's own entry is added with parent 0. Culture and token are
    ''' parsed from its full name, and ReadClasses then lists its task classes. It returns False if
    ''' loading fails or an exception is published, and otherwise returns ReadClasses' result.
    ''' </summary>
    Private Function LoadFile(ByVal filename As String) As Boolean
        LoadFile = True
        Dim z() As String
        Dim x As String
        Dim aFile As beldaVan.Data.ConfigFile
        Try
            loadedAssembly = Assembly.LoadFile(filename)
            If loadedAssembly Is Nothing Then
                MessageBox.Show("The requested assembly could not be loaded.", "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Else
                assemblyName = loadedAssembly.GetName()
                ' Clears the map first so that dependencies from an earlier DLL do not stay in it.
                theTask.DependencyFiles.Clear()
                If Not BuildAssChild(loadedAssembly, -1) Then Return False
                aFile = beldaVan.Data.ConfigFile.sReadFile(loadedAssembly.Location.ToString)
                aFile.fileMajor = assemblyName.Version.Major
                aFile.fileMinor = assemblyName.Version.Minor
                aFile.fileRev = assemblyName.Version.Revision
                aFile.fileBuild = assemblyName.Version.Build
                aFile.fileParent = 0
                ' Writing the task DLL's entry last means it replaces any dependency entry with
                ' the same file name, so the root is always marked parent 0.
                If theTask.DependencyFiles.ContainsKey(aFile.fileName) Then
                    theTask.DependencyFiles(aFile.fileName) = aFile
                Else
                    theTask.DependencyFiles.Add(aFile.fileName, aFile)
                End If
                theTask.TaskFile = aFile.fullPath
                FillDepend()
                ' The full name is split on commas. "culture=" has 8 characters and
                ' "publickeytoken=" has 15, so for example "Culture=neutral" gives "neutral".
                ' Setting these text boxes raises their change handlers, which copy the values
                ' into theTask.
                z = assemblyName.FullName.Split(",")
                For Each x In z
                    x = x.Trim(" ")
                    If InStr(x.ToLower, "culture=") > 0 Then
                        txtCulture.Text = x.Substring(8, x.Length - 8)
                    ElseIf InStr(x.ToLower, "publickeytoken=") > 0 Then
                        txtToken.Text = x.Substring(15, x.Length - 15)
                    End If
                Next
                txtAssembly.Text = assemblyName.Name
                txtVersion.Text = assemblyName.Version.ToString
                Return ReadClasses()
            End If
        Catch ex As Exception
            LoadFile = False
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Does the same work as LoadFile, but locates the assembly by display name through
    ''' LoadWithPartialName, which returns Nothing when no match is found. Here the root entry is
    ''' keyed by aFile.ToString rather than fileName. The task file box is set from the assembly's
    ''' location, and its change handler passes that on to theTask.TaskFile.
    ''' </summary>
    Private Function LoadAssembly(ByVal [partial] As String) As Boolean
        LoadAssembly = True
        Dim z() As String
        Dim x As String
        Dim aFile As beldaVan.Data.ConfigFile

        Try
            loadedAssembly = Assembly.LoadWithPartialName([partial])
            If loadedAssembly Is Nothing Then
                MessageBox.Show("The requested assembly could not be located.", "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Else
                assemblyName = loadedAssembly.GetName()
                theTask.DependencyFiles.Clear()
                If Not BuildAssChild(loadedAssembly, -1) Then Return False
                aFile = beldaVan.Data.ConfigFile.sReadFile(loadedAssembly.Location.ToString)
                aFile.fileMajor = assemblyName.Version.Major
                aFile.fileMinor = assemblyName.Version.Minor
                aFile.fileRev = assemblyName.Version.Revision
                aFile.fileBuild = assemblyName.Version.Build
                aFile.fileParent = 0
                If theTask.DependencyFiles.ContainsKey(aFile.ToString) Then
                    theTask.DependencyFiles(aFile.ToString) = aFile
                Else
                    theTask.DependencyFiles.Add(aFile.ToString, aFile)
                End If
                FillDepend()
                z = assemblyName.FullName.Split(",")
                For Each x In z
                    x = x.Trim(" ")
                    If InStr(x.ToLower, "culture=") > 0 Then
                        txtCulture.Text = x.Substring(8, x.Length - 8)
                    ElseIf InStr(x.ToLower, "publickeytoken=") > 0 Then
                        txtToken.Text = x.Substring(15, x.Length - 15)
                    End If
                Next
                txtAssembly.Text = assemblyName.Name
                txtVersion.Text = assemblyName.Version.ToString
                txtTaskfile.Text = loadedAssembly.Location

                Return ReadClasses()
            End If
        Catch ex As Exception
            LoadAssembly = False
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Lists every type in loadedAssembly whose direct base type is named
    ''' beldaVan.Factory.Task.Task. Types that derive from it further down are not matched. Each one
    ''' becomes a TaskClass in theTask's collection, keyed by full name, and is added to the class
    ''' combo box only if the collection accepts it. It returns False if GetTypes or anything else
    ''' throws.
    ''' </summary>
    Private Function ReadClasses() As Boolean
        Dim aTypeCusAttr As Object
        Dim aTypeBase As Type
        Dim aBaseCol() As Type
        Dim aClass As beldaVan.Service.Interface.Collection.TaskClass
        Dim aClassAttr() As Object
        Try
            cboClass.Items.Clear()
            cboClass.Text = "Select a class"
            ' Clears the classes left from a previously loaded assembly before the new ones are
            ' added.
            theTask.ResetCollection()
            aBaseCol = loadedAssembly.GetTypes
            For Each aTypeBase In aBaseCol
                If Not aTypeBase.BaseType Is Nothing AndAlso aTypeBase.BaseType.FullName = "beldaVan.Factory.Task.Task" Then
                    aClass = New beldaVan.Service.Interface.Collection.TaskClass
                    aClass.Fullname = aTypeBase.FullName
                    aClass.Name = aTypeBase.Name
                    aClassAttr = aTypeBase.GetCustomAttributes(False)
                    If aClassAttr Is Nothing OrElse aClassAttr.Length = 0 Then
                        aClass.Description = "No description found"
                    Else
                        For Each aTypeCusAttr In aClassAttr
                            ' The type check is exact, so only TaskInfoAttribute itself supplies
                            ' the title, description, IgnoreDB flag and ID. A class with other
                            ' attributes but no TaskInfoAttribute keeps its type name and gets no
                            ' description set here.
                            If aTypeCusAttr.GetType Is GetType(beldaVan.Factory.TaskInfoAttribute) Then
                                aClass.Name = CType(aTypeCusAttr, beldaVan.Factory.TaskInfoAttribute).Title
                                aClass.Description = CType(aTypeCusAttr, beldaVan.Factory.TaskInfoAttribute).Description
                                aClass.IgnoreDB = CType(aTypeCusAttr, beldaVan.Factory.TaskInfoAttribute).IgnoreDB
                                aClass.ID = CType(aTypeCusAttr, beldaVan.Factory.TaskInfoAttribute).ID
                            End If
                        Next
                    End If
                    If theTask.Add(aClass, aClass.Fullname) Then
                        cboClass.Items.Add(aClass)
                        ' Preselects the class saved with the task, which SetTask stored in
                        ' ClassName.
                        If theTask.ClassName = aTypeBase.FullName Then
                            cboClass.Text = aClass.Name
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            cboClass.Text = "Error loading classes"
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' If no task file is known yet, this builds a display name from the assembly fields, loads it,
    ''' and offers the same copy steps as Discovery. Otherwise it simply reloads the known file. A
    ''' cancel during copying stops here without clearing the task file box.
    ''' </summary>
    Private Sub cmdLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocate.Click
        Dim filter As String
        Dim aFile As beldaVan.Data.ConfigFile
        Dim CancelAll As Boolean, CopyAll As Boolean, CopyChildren As Boolean = True

        If theTask.TaskFile = "" Then
            If txtAssembly.Text.Length = 0 Then
                MessageBox.Show("You must specify an assembly to locate.", "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf MessageBox.Show("Do you want to discover the assembly that matches the information specified? " & _
            " This will move the locate file (and dependencies) into your hub executable directory.", "Task Manager", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                filter = ""
                filter = txtAssembly.Text
                If txtVersion.Text.Length <> 0 Then filter &= ", Version=" & txtVersion.Text
                If txtCulture.Text.Length <> 0 Then filter &= ", Culture=" & txtCulture.Text
                If txtToken.Text.Length <> 0 Then filter &= ", PublicKeyToken=" & txtToken.Text
                If LoadAssembly(filter) Then
                    CopyChildren = True
                    If MessageBox.Show("Do you want to copy task dependencies?", "Task Manager", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then CopyAll = True
                    For Each aFile In theTask.DependencyFiles.Values
                        ' Same precedence as in cmdDiscovery_Click: (CopyAll And parent = -1) Or
                        ' parent = 0.
                        If (CopyAll And aFile.fileParent = -1 Or aFile.fileParent = 0) And Not (aFile.fileIgnore) Then
                            If Not CopyFile(aFile, CancelAll) Then CopyChildren = False
                        ElseIf Not CopyAll And aFile.fileParent = -1 Then
                            aFile.fileIgnore = True
                        End If
                        If aFile.fileParent = 0 Then theTask.TaskFile = aFile.fullPath
                        If CancelAll Then Exit Sub
                    Next
                    If Not CopyChildren Then
                        MessageBox.Show("Some files were not successful in copying.", "Task Manager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    txtTaskfile.Text = theTask.TaskFile
                End If
            End If
        Else
            LoadFile(theTask.TaskFile)
        End If
    End Sub

    Private Sub cboClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClass.SelectedIndexChanged
        If Not cboClass.SelectedItem Is Nothing Then
            Dim aClass As beldaVan.Service.Interface.Collection.TaskClass
            aClass = CType(cboClass.SelectedItem, beldaVan.Service.Interface.Collection.TaskClass)
            ' The text boxes set below raise their own change handlers, which copy title, ID and
            ' description into theTask and revalidate.
            theTask.ClassName = aClass.Fullname
            txtDescription.Text = aClass.Description
            txtTitle.Text = aClass.Name
            chkIgnoreDB.Checked = aClass.IgnoreDB
            txtID.Text = CStr(aClass.ID)
        End If
    End Sub

    ''' <summary>
    ''' Checks every field in turn and returns whether the task can be saved. Each failing check
    ''' overwrites stpStatus, so the message shown is from the last check that failed. It returns
    ''' False if an exception is published.
    ''' </summary>
    Private Function ValidateTask() As Boolean
        Dim valid As Boolean = True

        Try
            If txtAssembly.Text.Length = 0 Then stpStatus.Text = "Assembly is blank" : valid = False
            ' Blank token and version fields are filled with defaults, and "neutral" culture is
            ' cleared. Each change raises that field's handler, which calls ValidateTask again
            ' before this call ends. The inner call sees the field already filled, so it does not
            ' repeat the step.
            If txtToken.Text.Length = 0 Then txtToken.Text = "null"
            If txtVersion.Text.Length = 0 Then txtVersion.Text = "1.0.*"
            If txtCulture.Text.Length = 0 Or txtCulture.Text = "neutral" Then txtCulture.Text = ""
            If txtTitle.Text.Length = 0 Then stpStatus.Text = "Task should have a title - selecting a class will automatically set this to a default" : valid = False
            ' A zero interval in all four spinners is rejected, and all four are turned red.
            If numDay.Value = 0 And numHour.Value = 0 And numMin.Value = 0 And numSec.Value = 0 Then
                numDay.ForeColor = Color.Red : numHour.ForeColor = Color.Red : numMin.ForeColor = Color.Red : numSec.ForeColor = Color.Red
                stpStatus.Text = "Invalid time specified for task" : valid = False
            Else
                numDay.ForeColor = SystemColors.WindowText : numHour.ForeColor = SystemColors.WindowText : numMin.ForeColor = SystemColors.WindowText : numSec.ForeColor = SystemColors.WindowText
            End If
            If txtTaskfile.Text.Length = 0 Then
                stpStatus.Text = "Locate the task file or use Class Refresh to discover" : valid = False
            Else
                If IO.File.Exists(txtTaskfile.Text) Then
                    txtTaskfile.ForeColor = SystemColors.WindowText
                Else
                    txtTaskfile.ForeColor = Color.Red : stpStatus.Text = "Task file does not exist" : valid = False
                End If
            End If
            ' On one line, so the Else belongs to this If: a numeric ID resets the color, and any
            ' other value marks the field red and invalid.
            If Not IsNumeric(txtID.Text) Then txtID.ForeColor = Color.Red : stpStatus.Text = "Task ID must be a numeric value" : valid = False Else txtID.ForeColor = SystemColors.WindowText

            If IsNumeric(txtID.Text) Then
                txtID.ForeColor = SystemColors.WindowText
                ' Looks through every task in every hub under the task list's grandparent. An ID
                ' equal to StartID is allowed, so a task being edited can keep its own ID. For
                ' example, with StartID 12, ID 12 passes, but 7 fails if another task already uses
                ' 7.
                For Each aHub As beldaVan.Factory.Configuration.Configuration In CType(aTasklist.Parent.Parent, beldaVan.Factory.SysBaseCollection)
                    For Each defSearch As beldaVan.Factory.Task.TaskDefinition In CType(aHub.Tasks, beldaVan.Factory.SysBaseCollection)
                        If defSearch.TaskID = CInt(txtID.Text) And StartID <> defSearch.TaskID Then
                            txtID.ForeColor = Color.Red : stpStatus.Text = "Task ID already exists in HUB - change the ID to override" : valid = False
                        End If
                    Next
                Next
            End If
            If valid Then stpStatus.Text = "Valid task defninition"
            Return valid
        Catch ex As Exception
            valid = False
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    Private Sub chkIgnoreDB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreDB.CheckedChanged
        theTask.IgnoreDB = chkIgnoreDB.Checked
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub numDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numDay.ValueChanged
        ' Each of the four interval handlers writes the full "day,hour,min,sec" string. For
        ' example, 0 days, 1 hour, 30 minutes and 0 seconds is stored as "0,1,30,0", which SetTask
        ' reads back in its four-part case.
        theTask.TaskInterval = numDay.Value.ToString & "," & numHour.Value.ToString & "," & numMin.Value.ToString & "," & numSec.Value.ToString
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub numHour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numHour.ValueChanged
        theTask.TaskInterval = numDay.Value.ToString & "," & numHour.Value.ToString & "," & numMin.Value.ToString & "," & numSec.Value.ToString
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub numMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numMin.ValueChanged
        theTask.TaskInterval = numDay.Value.ToString & "," & numHour.Value.ToString & "," & numMin.Value.ToString & "," & numSec.Value.ToString
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub numSec_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numSec.ValueChanged
        theTask.TaskInterval = numDay.Value.ToString & "," & numHour.Value.ToString & "," & numMin.Value.ToString & "," & numSec.Value.ToString
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtAssembly_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAssembly.TextChanged
        theTask.AssName = txtAssembly.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtCulture_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCulture.TextChanged
        theTask.AssCulture = txtCulture.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtID.TextChanged
        ' A non-numeric ID is not copied, so theTask keeps its last numeric ID while ValidateTask
        ' flags the field.
        If IsNumeric(txtID.Text) Then theTask.TaskID = CInt(txtID.Text)
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtTaskfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskfile.TextChanged
        theTask.TaskFile = txtTaskfile.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        theTask.TaskTitle = txtTitle.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtToken_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtToken.TextChanged
        theTask.AssToken = txtToken.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub txtVersion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersion.TextChanged
        theTask.AssVersion = txtVersion.Text
        cmdOK.Enabled = ValidateTask()
    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        ' Maps the chosen type to a number: Maintenance is 0, Critical is 99, and Standard or any
        ' other text is 50.
        Select Case cboType.Text
            Case "Maintenance"
                theTask.TaskType = 0
            Case "Critical"
                theTask.TaskType = 99
            Case Else
                theTask.TaskType = 50
        End Select
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        ' The description is not among the fields ValidateTask checks, so this handler does not
        ' revalidate.
        theTask.TaskDescription = txtDescription.Text
    End Sub

    Private Sub lsvDepend_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lsvDepend.ItemCheck
    End Sub
End Class
