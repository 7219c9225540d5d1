' A property-grid editor control with a toolbar that hands the loading, saving and exporting of
' section data to its host through events carrying the extended settings args. LoadData applies
' any new settings, clears the property bag, disables Save, unchecks Edit, and then raises
' LoadSection so a handler can fill propBag. Changes made in the grid turn Save on while propBag
' reports changed properties. Save raises SaveSection and, unless the handler sets Cancel, locks
' the bag again. Exceptions are written to Logger rather than rethrown.
Namespace Support.Controls
Public Class PropertyEditor
    Inherits BaseControl
    ''' <summary>
    ''' Handlers get the args by reference, and the Save button reads its Cancel flag after the
    ''' event returns.
    ''' </summary>
    Public Delegate Sub LoadSectionEventHandler(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)
    Public Event LoadSection As LoadSectionEventHandler
    Public Delegate Sub SaveSectionEventHandler(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)
    Public Event SaveSection As SaveSectionEventHandler
    Public Delegate Sub ExportSectionEventHandler(ByVal sender As Object, ByRef e As beldaVan.Forms.BaseEventArgs)
    Public Event ExportSection As ExportSectionEventHandler
    Private aDS As DataSet
    Private _ID As Integer = 0
    Public Property DS() As DataSet
        Get
            Return aDS
        End Get
        Set(ByVal Value As DataSet)
            aDS = Value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property
    Public Property EnableExport() As Boolean
        Get
            Return tbMain.Tools("Edit").SharedProps.Visible
        End Get
        Set(ByVal Value As Boolean)
            tbMain.Tools("Edit").SharedProps.Visible = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub SetExtendedSettings(ByRef e As beldaVan.Forms.BaseEventArgs)
        Try
            ' With no args, ID and ExtendedSettings keep their previous values.
            If e Is Nothing Then Exit Sub
            ID = e.ID
            ExtendedSettings = e
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub
    Public Overrides Sub EnableControls(ByVal bEnable As beldaVan.Forms.AppState)
        ' Disable_Edit turns off only the toolbar and leaves the grid usable, while any state not
        ' listed changes nothing.
        Select Case bEnable
            Case beldaVan.Forms.AppState.Disable
                tbMain.Enabled = False
                propGrid.Enabled = False
            Case beldaVan.Forms.AppState.Disable_Edit
                tbMain.Enabled = False
            Case beldaVan.Forms.AppState.Enable, beldaVan.Forms.AppState.Normal
                tbMain.Enabled = True
                propGrid.Enabled = True
        End Select
    End Sub
    Public Overloads Overrides Sub LoadData(Optional ByRef e As beldaVan.Forms.BaseEventArgs = Nothing)
        Try
            ' Or does not short-circuit, so this runs when new args are given or when settings
            ' have not been loaded yet. In the second case with null args, SetExtendedSettings
            ' returns early and the old ExtendedSettings are kept.
            If Not e Is Nothing Or _LoadedSettings = False Then
                SetExtendedSettings(e)
                LoadSettings()
            End If
            ' The bag is emptied and the toolbar reset before the event, so the LoadSection
            ' handler always fills a fresh, read-only-by-default view.
            propBag.Properties.Clear()
            tbMain.Tools("Save").SharedProps.Enabled = False
            CType(tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
            RaiseEvent LoadSection(Me, ExtendedSettings)
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub tbMain_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tbMain.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Categorized"
                    propGrid.PropertySort = PropertySort.CategorizedAlphabetical
                Case "Alphabetical"
                    propGrid.PropertySort = PropertySort.Alphabetical
                Case "Save"
                    RaiseEvent SaveSection(Me, ExtendedSettings)
                    ' If the handler sets Cancel, Save stays enabled and the bag stays editable,
                    ' so the user can retry.
                    If Not ExtendedSettings.Cancel Then
                        tbMain.Tools("Save").SharedProps.Enabled = False
                        CType(tbMain.Tools("Edit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                        propBag.IsReadOnly = True
                        ' The object is assigned again so the grid redraws with the new read-only
                        ' state.
                        propGrid.SelectedObject = propBag
                    End If
                Case "Edit"
                    ' The bag is editable exactly when the Edit state button is checked after the
                    ' click: checked gives IsReadOnly False.
                    propBag.IsReadOnly = CBool(IIf(CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True, False, True))
                    propGrid.SelectedObject = propBag
                Case "Export"
                    RaiseEvent ExportSection(Me, ExtendedSettings)
            End Select
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

    Private Sub tbMain_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles tbMain.ToolValueChanged
    End Sub

    Private Sub propGrid_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles propGrid.PropertyValueChanged
        Try
            ' Save is enabled only while at least one property is marked changed. A count of zero,
            ' for example after an edit back to the original value, disables it.
            If propBag.ChangedCount > 0 Then
                tbMain.Tools("Save").SharedProps.Enabled = True
            Else
                tbMain.Tools("Save").SharedProps.Enabled = False
            End If
        Catch ex As Exception
            Logger.AddEntry(ex)
        End Try
    End Sub

End Class
End Namespace
