Imports beldaVan.Forms
Imports beldaVan.Support.Preferences
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinExplorerBar

Namespace Support.Forms

Partial Public Class PreferenceManager
    Implements Interfaces.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Base.RequestTask
    Private MasterForm As System.Windows.Forms.Form

    Dim _LoadedSettings As Boolean = False
    Private _ExtendedSettings As New BaseEventArgs
#Region " Methods & Form functions"

    Private Hub As beldaVan.Connector.Hub
    Private Settings As beldaVan.Connector.AppSettings
    Private Logger As Support.Controls.AppLogger


    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As BaseEventArgs) Implements Interfaces.Base.ReceiveTask

    End Sub

    Public Property ExtendedSettings() As BaseEventArgs Implements beldaVan.Interfaces.Base.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Enable to disable the interface while the child is loading data
    ''' </summary>
    ''' <param name="bEnable"></param>
    ''' <remarks></remarks>
    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Base.EnableControls

        ' Any state other than Active disables Close and the navigation bar. This stops the user
        ' from leaving or switching sections while a child is busy.
        Select Case bEnable
            Case beldaVan.Forms.AppState.Active
                Me.cmdClose.Enabled = True
                Me.expMain.Enabled = True
            Case Else
                Me.cmdClose.Enabled = False
                Me.expMain.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Assumes that the Setting have already been set and use try to cache the data if possible
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub LoadData(Optional ByRef e As BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Base.LoadData
        Dim blnMultiple As Boolean
        Try
            ' Or does not short-circuit, so settings are reapplied whenever new arguments arrive
            ' and also on the first call. SetExtendedSettings ignores Nothing, so a first call
            ' without arguments keeps the current ExtendedSettings.
            If Not (e Is Nothing) Or Not _LoadedSettings Then
                SetExtendedSettings(e)
                LoadSettings()
            End If

            Dim FChecked As UltraExplorerBarItem
            expMain.BeginUpdate()
            ' This also removes the placeholder item added by the designer, so only the items
            ' built below remain.
            expMain.Groups(0).Items.Clear()
            ' Only a Preferences collection produces the list of sections. Anything else,
            ' including no settings, shows the About page.
            If ExtendedSettings Is Nothing OrElse ExtendedSettings.Settings Is Nothing Then
                'GoTo default screen
            ElseIf TypeOf (ExtendedSettings.Settings) Is Support.Preferences.Preferences Then
                blnMultiple = True
            Else
                'GoTo default screen
            End If
            If Not blnMultiple Then
                'Simply display a Setting Title
                Dim FProperty As New UltraExplorerBarItem
                FProperty.Text = "About the Preference Manager"
                FProperty.Tag = New Preference("About", "beldaVan.Support.Preferences.AboutPreferences", "beldaVan.Support")
                FProperty.Key = "About"
                FProperty.Checked = True
                ' A number here is an index into ImageList1, the bar's large image list.
                FProperty.Settings.AppearancesLarge.Appearance.Image = 0
                expMain.Groups(0).Items.Add(FProperty)
                LoadMdiChild(FProperty.Key, "beldaVan.Support.Preferences.AboutPreferences", "beldaVan.Support")
            Else
                'Extract the setting groups
                For Each bkey As String In CType(ExtendedSettings.Settings, Support.Preferences.Preferences).Keys
                    Dim PreferenceX As Preference
                    PreferenceX = (CType(ExtendedSettings.Settings, Support.Preferences.Preferences))(bkey)
                    Dim FProperty As New UltraExplorerBarItem
                    FProperty.Text = PreferenceX.Title
                    FProperty.Tag = PreferenceX
                    FProperty.Key = bkey
                    If PreferenceX.Icon Is Nothing Then
                        Dim NewIconSmall As Image
                        ' When a section has no icon, Directory.png is taken from that section's
                        ' own assembly. The image is stored on the Preference so later loads skip
                        ' this lookup.
                        NewIconSmall = beldaVan.Support.Helper.GeneralSupport.GetEmbeddedImage("Directory.png", System.Reflection.Assembly.LoadWithPartialName(PreferenceX.assemblyFile))
                        If Not (NewIconSmall Is Nothing) Then PreferenceX.Icon = NewIconSmall
                    End If
                    FProperty.Settings.AppearancesLarge.Appearance.Image = PreferenceX.Icon
                    expMain.Groups(0).Items.Add(FProperty)
                    ' The first item is the default selection. Any later item marked Selected
                    ' replaces it, so the last selected item wins.
                    If FChecked Is Nothing Or PreferenceX.Selected Then
                        FChecked = FProperty
                    End If
                Next
            End If
            ' Checking the item raises ItemCheckStateChanged, and that handler loads the section's
            ' form. The About branch leaves FChecked empty because it loads its form directly.
            If Not FChecked Is Nothing Then FChecked.Checked = True

            expMain.EndUpdate()

        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Use to load user settings from the AppSettings XML file such as height, width..etc
    ''' If you are handling your own user settings then use this procedure to load them
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadSettings() Implements beldaVan.Interfaces.Base.LoadSettings
        _LoadedSettings = True
    End Sub

    ''' <summary>
    ''' Pass the connection Info to the form
    ''' </summary>
    ''' <param name="bHub"></param>
    ''' <param name="bSettings"></param>
    ''' <remarks></remarks>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Base.SetControl
        Hub = bHub
        Settings = bSettings
        ' Every catch block in this form logs through Logger. SetControl is therefore expected to
        ' run before LoadData or any child is loaded.
        Logger = bLogger

    End Sub

    ''' <summary>
    ''' Process any extended settings when the forms open
    ''' Use for your global settings and use LoadData for your form level settings
    ''' If you subclass BaseEventArgs then you can pass any type of startup options to the form using XML
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub SetExtendedSettings(ByRef e As BaseEventArgs) Implements beldaVan.Interfaces.Base.SetExtendedSettings
        Try
            If (e Is Nothing) Then Exit Sub
            ' Passing Nothing leaves the previous settings in place.
            ExtendedSettings = e
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Use this method to reload data. This procedure will automatically load
    ''' the parameters from the extended settings in the event you need to reconstruct
    ''' the user interface or load a specific document
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ActivateData(Optional ByRef e As BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData
        ' Data is reloaded only when the arguments differ from the current ones.
        If Not Object.Equals(e, ExtendedSettings) Then
            LoadData(e)
        End If
    End Sub

    ''' <summary>
    ''' Use to load the parent form
    ''' This is important so that if the parent form is needed to be accessed
    ''' then it can be made available to the child directly.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface

    End Sub

    Public Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm
        MasterForm = aForm
    End Sub
#End Region

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Dispose()
    End Sub

    Private Sub expMain_ItemCheckStateChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles expMain.ItemCheckStateChanged
        If e.Item.Checked Then
            Dim FPreference As Preference
            ' Each item built by LoadData carries its Preference in Tag.
            FPreference = e.Item.Tag
            LoadMdiChild(e.Item.Key, FPreference.FormName, FPreference.assemblyFile, FPreference.Extended)
        End If
    End Sub
    Private Sub LoadMdiChild(ByVal windowID As String, ByVal formName As String, ByVal assemblyFile As String, Optional ByVal Extended As Object = Nothing)
        ' The caller's cursor is saved here and restored in Finally, including after the early
        ' exit.
        Dim myCursor As Cursor = Cursor.Current
        Try
            Cursor = Cursors.WaitCursor
            'Check to see if a windows exists
            Dim ChildWindow As System.Windows.Forms.Form
            For Each ChildWindow In Me.MdiChildren
                ' A child window is identified by its Text, which is set to the item key when the
                ' window is created. A child that renames itself would be opened a second time.
                If ChildWindow.Text = windowID Then
                    ChildWindow.Activate()
                    ' An open section is brought forward and reloaded with its Extended data, so
                    ' no second copy is created.
                    CType(ChildWindow, Interfaces.Form).LoadData(Extended)
                    Cursor = myCursor
                    Exit Sub
                End If
            Next

            ' Both names are required. An empty name is logged as a failure and no window opens.
            If assemblyFile.Length > 0 AndAlso formName.Length > 0 Then
                Dim AssemblyX As System.Reflection.Assembly = System.Reflection.Assembly.LoadWithPartialName(assemblyFile)
                Dim aObject As Type = AssemblyX.GetType(formName)
                Dim CObject As Object = System.Activator.CreateInstance(aObject)
                ChildWindow = CType(CObject, Interfaces.Form)

                ChildWindow.Text = windowID
                AddHandler CType(ChildWindow, Interfaces.Form).RequestTask, AddressOf ChildForm_RequestTask

                ' The child gets its parent, connection, logger and startup arguments before
                ' LoadSettings and LoadInterface run. It is shown before LoadData runs.
                CType(ChildWindow, Interfaces.Form).MainForm(Me)
                CType(ChildWindow, Interfaces.Form).SetControl(Hub, Settings, Logger)
                CType(ChildWindow, Interfaces.Form).SetExtendedSettings(Extended)

                CType(ChildWindow, Interfaces.Form).LoadSettings()
                CType(ChildWindow, Interfaces.Form).LoadInterface()

                ' Making this form the MDI parent lets UltraTabbedMdiManager1 show the child as a
                ' tab.
                ChildWindow.MdiParent = Me
                ChildWindow.Show()
                CType(ChildWindow, Interfaces.Form).LoadData()
            Else
                Logger.AddEntry("Either the assembly or form name not set when loading the form", EventLogEntryType.FailureAudit, "", True)
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        Finally
            Cursor = myCursor
        End Try
    End Sub

    Private Sub ChildForm_RequestTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)

    End Sub

End Class
End Namespace
