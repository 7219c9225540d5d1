' Lists configured directories in a tree and shows an editable property grid for whichever entry
' is activated. SetControl must run before LoadData, MakeProperty or any error path, because they
' use the hub, settings and logger it stores. LoadData fills the tree from a cached dataset.
' Activating a node calls MakeProperty, which builds a bag through CreatePropertyBag, fills it
' from saved settings and context values, and hands it to dirProps. When dirProps raises
' SaveSection, the bag's values are written under a path built from CurrentQuickPack and
' CurrentKey, the context is reloaded and the bag is rebuilt.
Imports beldaVan.Support.Controls
Imports beldaVan.Cache


Namespace Support.Preferences
Partial Public Class Directory
    Inherits System.Windows.Forms.Form
Implements beldaVan.Interfaces.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Event RequestTask As beldaVan.Interfaces.Base.RequestTaskEventHandler Implements beldaVan.Interfaces.Form.RequestTask

    Public Sub ReceiveTask(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.ReceiveTask
    End Sub

#Region " Class Properties "
    ''' <summary>
    ''' Stored by MainForm.
    ''' </summary>
    Private MasterForm As System.Windows.Forms.Form
    Private _LoadedSettings As Boolean = False
    ''' <summary>
    ''' Starts as a non-null instance, so ActivateData called with Nothing never matches it and
    ''' always reloads.
    ''' </summary>
    Private _ExtendedSettings As New beldaVan.Forms.BaseEventArgs
    Public Property ExtendedSettings() As beldaVan.Forms.BaseEventArgs Implements beldaVan.Interfaces.Form.ExtendedSettings
        Get
            Return _ExtendedSettings
        End Get
        Set(ByVal Value As beldaVan.Forms.BaseEventArgs)
            _ExtendedSettings = Value
        End Set
    End Property
    ''' <summary>
    ''' Hub, Settings and Logger stay Nothing until SetControl assigns them.
    ''' </summary>
    Private Hub As beldaVan.Connector.Hub
    Private Settings As beldaVan.Connector.AppSettings
    Private Logger As beldaVan.Support.Controls.AppLogger
#End Region

#Region " Form Interface Methods "
    ''' <summary>
    ''' The tree and property control are disabled while the application starts or loads data and
    ''' enabled in the normal state; ShuttingDown leaves them as they were.
    ''' </summary>
    Public Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState) Implements beldaVan.Interfaces.Form.EnableControls
        Select Case bEnable
            Case beldaVan.Forms.AppState.AppStarting
                dirTree.Enabled = False
                dirProps.Enabled = False
            Case beldaVan.Forms.AppState.LoadingData
                dirTree.Enabled = False
                dirProps.Enabled = False
            Case beldaVan.Forms.AppState.Normal
                dirTree.Enabled = True
                dirProps.Enabled = True
            Case beldaVan.Forms.AppState.ShuttingDown
        End Select
    End Sub

    Public Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.LoadData
        Dim workDataSet As DataSet
        Dim workDataView As DataView
        Try
            ' The dataset is scoped to the current portal, and only its first table is read.
            workDataSet = Hub.Cache.GetDS("GetConfigPathsDS", "Config", Nothing, True, Settings.IDPortal, True)
            workDataView = New DataView(workDataSet.Tables(0))

            ' Painting is suspended while every node is rebuilt; the Finally block's EndUpdate
            ' restores it even when the load throws.
            dirTree.BeginUpdate()
            dirTree.Nodes.Clear()

            Dim workNode As Infragistics.Win.UltraWinTree.UltraTreeNode
            Dim cNode As Infragistics.Win.UltraWinTree.UltraTreeNode

            ' A fixed administration root is always added first, with key and Tag "admin";
            ' dirTree_BeforeActivate recognises it by that Tag at root level.
            workNode = New Infragistics.Win.UltraWinTree.UltraTreeNode("admin", "Administration")
            workNode.Override.NodeAppearance.Image = 0
            workNode.Override.SelectedNodeAppearance.Image = 4
            workNode.Tag = "admin"
            dirTree.Nodes.Add(workNode)

            ' Rows are grouped under one root per lowercased ConfigName: an existing group node is
            ' reused, otherwise one is created. A ConfigName of "admin" would attach its rows to
            ' the administration root.
            If workDataView.Count > 0 Then
                Dim workRow As DataRowView
                For Each workRow In workDataView
                    If dirTree.Nodes.Exists(CStr(workRow("ConfigName")).ToLower) Then
                        workNode = dirTree.Nodes(CStr(workRow("ConfigName")).ToLower)
                    Else
                        workNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(CStr(workRow("ConfigName")).ToLower, CStr(workRow("ConfigTitle")))
                        workNode.Tag = CStr(workRow("ConfigName")).ToLower
                        workNode.Override.NodeAppearance.Image = 1
                        dirTree.Nodes.Add(workNode)
                    End If
                    ' The child key joins group and item so the same Name can appear in several
                    ' groups, e.g. ConfigName "Web" and Name "DocPath" give key "web:docpath" and
                    ' Tag "docpath".
                    cNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(CStr(workRow("ConfigName")).ToLower & ":" & CStr(workRow("Name")).ToLower, CStr(workRow("Title")))
                    cNode.Tag = CStr(workRow("Name")).ToLower
                    cNode.Override.NodeAppearance.Image = 2
                    cNode.Override.SelectedNodeAppearance.Image = 3
                    workNode.Nodes.Add(cNode)
                Next
            End If

            dirTree.ExpandAll()
        Catch ex As Exception
            ' On failure the error is logged and the tree keeps whatever nodes were added before
            ' the exception.
            Logger.AddEntry(ex)
        Finally
            dirTree.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Only records that settings were loaded; nothing else is read here.
    ''' </summary>
    Public Sub LoadSettings() Implements beldaVan.Interfaces.Form.LoadSettings
        _LoadedSettings = True

    End Sub
    ''' <summary>
    ''' The same hub, settings and logger are passed on to the embedded property control so both
    ''' share them.
    ''' </summary>
    Public Sub SetControl(ByRef bHub As beldaVan.Connector.Hub, ByRef bSettings As beldaVan.Connector.AppSettings, Optional ByRef bLogger As System.Windows.Forms.UserControl = Nothing) Implements beldaVan.Interfaces.Form.SetControl
        Hub = bHub
        Settings = bSettings
        Logger = bLogger

        dirProps.SetControl(bHub, bSettings, bLogger)
    End Sub
    ''' <summary>
    ''' A null argument is ignored, so ExtendedSettings is not cleared through this method.
    ''' </summary>
    Public Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs) Implements beldaVan.Interfaces.Form.SetExtendedSettings
        Try
            If e Is Nothing Then
                Exit Sub
            End If
            ExtendedSettings = e
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads only when e differs from the stored settings by Object.Equals, which returns true
    ''' for the same reference or two Nothings and otherwise defers to e's Equals.
    ''' </summary>
    Public Sub ActivateData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing) Implements beldaVan.Interfaces.Form.ActivateData
        If Not Object.Equals(e, Me.ExtendedSettings) Then
            Me.LoadData(e)
        End If
    End Sub
    Public Sub LoadInterface() Implements beldaVan.Interfaces.Form.LoadInterface

    End Sub
    Sub MainForm(ByRef aForm As System.Windows.Forms.Form) Implements beldaVan.Interfaces.Form.MainForm
        MasterForm = aForm
    End Sub
#End Region

#Region " Property Bag Methods "
    ''' <summary>
    ''' Returns True only when a bag was built, filled and shown. NotAdmin adds the Override
    ''' property. Saved values come from the section
    ''' "Preferences/Directory/&lt;quickpack&gt;/&lt;key&gt;", and each missing entry falls back to
    ''' a default.
    ''' </summary>
    Public Function MakeProperty(ByVal tQuickPack As String, ByVal tKey As String, ByVal NotAdmin As Boolean) As Boolean
        Dim workBag As beldaVan.Core.Support.PropertyBag = Nothing
        Try
            dirProps.LoadData()
            ' dirProps_SaveSection reads these two fields later to know which section to save, so
            ' they must be set for every activation.
            CurrentQuickPack = tQuickPack
            CurrentKey = tKey
            ' CreatePropertyBag returns Nothing after logging a failure, which ends the method
            ' with False.
            If CreatePropertyBag(workBag, NotAdmin) Is Nothing Then Return False
            workBag.Properties("SettingKey").InitializeValues(Me.CurrentKey)
            Dim savedSettings As beldaVan.Core.Support.KeyedList = Settings.GetSettings("Preferences/Directory/" & Me.CurrentQuickPack & "/" & Me.CurrentKey, Core.Support.ConfigFileTypes.XMLApp)
            ' A missing section is treated as an empty list, so every property below takes its
            ' default.
            If savedSettings Is Nothing Then savedSettings = New beldaVan.Core.Support.KeyedList
            If savedSettings.Contains("Title") Then
                workBag.Properties("Title").InitializeValues(savedSettings("Title"))
            Else
                ' For example quickpack "web" and key "docpath" give the default title "web:
                ' docpath".
                workBag.Properties("Title").InitializeValues(tQuickPack & ": " & Me.CurrentKey)
            End If
            If savedSettings.Contains("Enable") Then
                workBag.Properties("Enable").InitializeValues(CBool(savedSettings("Enable")))
            Else
                workBag.Properties("Enable").InitializeValues(False)
            End If
            If savedSettings.Contains("LocalPath") Then
                workBag.Properties("LocalPath").InitializeValues(savedSettings("LocalPath"))
            Else
                workBag.Properties("LocalPath").InitializeValues("")
            End If
            ' RemotePath is not stored in the saved section; it comes from the context entry
            ' "<quickpack>.<key>" and shows "Unknown" when absent.
            If Settings.Context.ContainsKey(Me.CurrentQuickPack & "." & Me.CurrentKey) Then
                workBag.Properties("RemotePath").InitializeValues(Settings.Context.Item(Me.CurrentQuickPack & "." & Me.CurrentKey).Value)
            Else
                workBag.Properties("RemotePath").InitializeValues("Unknown")
            End If
            ' The URL context key is derived from the path key, e.g. "docpath" becomes "docurl",
            ' so the lookup is "web.docurl". Every occurrence of "path" in the lowered key is
            ' replaced.
            Dim aKey As String = Me.CurrentKey.ToLower.Replace("path", "url")
            If Settings.Context.ContainsKey(Me.CurrentQuickPack & "." & aKey) Then
                workBag.Properties("RemoteURL").InitializeValues(Settings.Context.Item(Me.CurrentQuickPack & "." & aKey).Value)
            Else
                workBag.Properties("RemoteURL").InitializeValues("Unknown")
            End If

            ' Override exists in the bag only when CreatePropertyBag was called with
            ' IncludeOverride, so it is filled under the same condition.
            If NotAdmin Then
                If savedSettings.Contains("Override") Then
                    workBag.Properties("Override").InitializeValues(CBool(savedSettings("Override")))
                Else
                    workBag.Properties("Override").InitializeValues(False)
                End If
            End If
            If savedSettings.Contains("FTPServer") Then
                workBag.Properties("FTPServer").InitializeValues(savedSettings("FTPServer"))
            Else
                workBag.Properties("FTPServer").InitializeValues("")
            End If
            If savedSettings.Contains("Username") Then
                workBag.Properties("Username").InitializeValues(savedSettings("Username"))
            Else
                workBag.Properties("Username").InitializeValues("")
            End If
            If savedSettings.Contains("Password") Then
                workBag.Properties("Password").InitializeValues(savedSettings("Password"))
            Else
                workBag.Properties("Password").InitializeValues("")
            End If
            If savedSettings.Contains("InitDir") Then
                workBag.Properties("InitDir").InitializeValues(savedSettings("InitDir"))
            Else
                workBag.Properties("InitDir").InitializeValues("")
            End If
            If savedSettings.Contains("Anonymous") Then
                workBag.Properties("Anonymous").InitializeValues(CBool(savedSettings("Anonymous")))
            Else
                workBag.Properties("Anonymous").InitializeValues(False)
            End If

            dirProps.SetBag(workBag)
            ' The bag is marked read-only before being bound to the grid, and the control is then
            ' enabled for the normal state.
            dirProps.propBag.IsReadOnly = True
            dirProps.propGrid.SelectedObject = dirProps.propBag
            dirProps.EnableControls(beldaVan.Forms.AppState.Normal)
            Return True

        Catch ex As Exception
            Logger.AddEntry(ex)
            workBag = Nothing
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Collects the editable values into a keyed list; SettingKey and RemotePath are not written.
    ''' Override is added only when the bag has it, which matches the non-admin case.
    ''' </summary>
    Private Sub dirProps_SaveSection(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs) Handles dirProps.SaveSection
        Dim saveMe As New beldaVan.Core.Support.KeyedList
        saveMe.Add("Title", dirProps.propBag.Properties("Title").Value)
        saveMe.Add("LocalPath", dirProps.propBag.Properties("LocalPath").Value)
        If dirProps.propBag.Properties.Exists("Override") Then
            saveMe.Add("Override", dirProps.propBag.Properties("Override").Value)
        End If
        saveMe.Add("Enable", dirProps.propBag.Properties("Enable").Value)
        saveMe.Add("RemoteURL", dirProps.propBag.Properties("RemoteURL").Value)
        saveMe.Add("FTPServer", dirProps.propBag.Properties("FTPServer").Value)
        saveMe.Add("Username", dirProps.propBag.Properties("Username").Value)
        saveMe.Add("Password", dirProps.propBag.Properties("Password").Value)
        saveMe.Add("InitDir", dirProps.propBag.Properties("InitDir").Value)
        saveMe.Add("Anonymous", dirProps.propBag.Properties("Anonymous").Value)


        ' A failed save sets Cancel so the raising control can react; on success the portal
        ' configuration is reloaded into the context before the bag is rebuilt, so RemotePath and
        ' RemoteURL show the refreshed values.
        If Not Settings.SaveSettings("Preferences/Directory/" & Me.CurrentQuickPack & "/" & Me.CurrentKey, saveMe, Core.Support.ConfigFileTypes.XMLApp) Then
            e.Cancel = True
        Else
            Settings.LoadContext(Hub.Config.GetConfigByPortalDS(Settings.IDPortal))
            ' NotAdmin is derived from the key, giving the same choice dirTree_BeforeActivate
            ' made: False only for the administration root.
            Me.MakeProperty(Me.CurrentQuickPack, Me.CurrentKey, (Me.CurrentKey <> "admin"))
        End If
    End Sub
    ''' <summary>
    ''' Both are empty until the first MakeProperty call.
    ''' </summary>
    Private CurrentQuickPack As String = ""
    Private CurrentKey As String = ""
    ''' <summary>
    ''' Creates a new bag, stores it in the ByRef argument and returns it; on failure both the
    ''' argument and the return value are Nothing. SettingKey, RemotePath and RemoteURL are
    ''' read-only, and Override is added only when IncludeOverride is set.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IncludeOverride As Boolean = False) As beldaVan.Core.Support.PropertyBag
        Try
            pbBag = New beldaVan.Core.Support.PropertyBag

            Dim propSpec As New beldaVan.Core.Support.PropertySpec("SettingKey", "Directory Key", GetType(String), "General Information", "The property in which points to a directory")
            propSpec.IsReadOnly = True
            pbBag.DefaultProperty = "SettingKey"
            pbBag.DisplayProperty = "SettingKey"
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("Enable", "Enable", GetType(Boolean), "General Information", "Whether to sync this configuration")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertyFolderSpec("Title", "Title", GetType(String), "General Information", "A descriptive title that you can identify")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertyFolderSpec("LocalPath", "Local Path", GetType(String), "Path Information", "The local folder to sync files to")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("RemotePath", "Remote Path", GetType(String), "Path Information", "The remote folder to sync files to")
            propSpec.IsReadOnly = True
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("RemoteURL", "Remote URL", GetType(String), "Path Information", "The url to append to the links on the server")
            propSpec.IsReadOnly = True
            pbBag.Properties.Add(propSpec)

            If IncludeOverride Then
                propSpec = New beldaVan.Core.Support.PropertySpec("Override", "Override Default", GetType(Boolean), "Connection Information", "Whether to use the default administration settings or specify them here")
                pbBag.Properties.Add(propSpec)
            End If

            propSpec = New beldaVan.Core.Support.PropertySpec("FTPServer", "FTP Server", GetType(String), "Connection Information", "The ftp server to connect to")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("Username", "Username", GetType(String), "Connection Information", "The user with rights to log in")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("Password", "Password", GetType(String), "Connection Information", "The password of the user")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("InitDir", "Initial Directory", GetType(String), "Connection Information", "The initial directory of the files to sync")
            pbBag.Properties.Add(propSpec)

            propSpec = New beldaVan.Core.Support.PropertySpec("Anonymous", "Is Anonymous", GetType(Boolean), "Connection Information", "Whether the user access is anonymous")
            pbBag.Properties.Add(propSpec)

        Catch ex As Exception
            Logger.AddEntry(ex)
            pbBag = Nothing
        End Try
        Return pbBag
    End Function
    
#End Region

    ''' <summary>
    ''' Maps the activated node to a section. The administration root calls MakeProperty("admin",
    ''' "admin", False), and a child of a group, e.g. Tag "docpath" under "web", calls
    ''' MakeProperty("web", "docpath", True). Group roots and children of the administration root
    ''' change nothing.
    ''' </summary>
    Private Sub dirTree_BeforeActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.CancelableNodeEventArgs) Handles dirTree.BeforeActivate
        Try
            If e.TreeNode.Tag <> "" Then
                If e.TreeNode.Parent Is Nothing AndAlso e.TreeNode.Tag = "admin" Then
                    MakeProperty("admin", "admin", False)
                Else
                    If Not e.TreeNode.Parent Is Nothing AndAlso e.TreeNode.Parent.Tag <> "admin" Then
                        MakeProperty(CStr(e.TreeNode.Parent.Tag), CStr(e.TreeNode.Tag), True)
                    End If
                End If
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

End Class
End Namespace
