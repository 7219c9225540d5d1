' Supplies property-grid editors for items described by PropertyBag spec objects: a drop-down
' list, a modal custom form, a file picker and a folder picker. Each editor follows the same
' two-step protocol. GetEditStyle inspects the PropertySpecDescriptor behind the grid row, copies
' the spec's current value and its item table, form or dialog into editor fields, and picks None,
' DropDown or Modal. EditValue then gets IWindowsFormsEditorService from the provider and shows
' what GetEditStyle prepared, so it depends on GetEditStyle having run first for the same row.
' When nothing is chosen or the dialog is cancelled, each editor hands back the incoming value
' unchanged.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Collections
Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Design

Namespace Core.Support.Designers

#Region " ListBoxEditor Class "
   
   Class ListBoxEditor
      Inherits UITypeEditor

        ''' <summary>
        ''' The list lives as long as the editor and is refilled by LoadItems on each GetEditStyle
        ''' call rather than rebuilt.
        ''' </summary>
        Private _listBox As ListBox = New ListBox()
        ''' <summary>
        ''' Assigned in EditValue and cleared by OnSelectedIndexChanged; while it is Nothing, a
        ''' selection change closes nothing.
        ''' </summary>
        Private _service As IWindowsFormsEditorService

        Public Sub New()
            'Initialize our listbox control
            _listBox.Size = New Size(0, _listBox.Font.Height * 5)
            _listBox.BorderStyle = BorderStyle.None

            ' Starts with the single placeholder row so the list has something to show before a
            ' spec supplies items.
            Call LoadItems(Nothing)

            'Add a handler for the SelectedIndexChanged event
            AddHandler _listBox.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        End Sub 'New

        #Region " EditValue "

        ''' <summary>
        ''' DropDownControl blocks until the drop-down closes, either through OnSelectedIndexChanged
        ''' or by the user leaving it, and then the selected row's Value is returned. Picking the
        ''' placeholder row returns Nothing because its Value is Nothing.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

            ' In DEBUG builds exceptions are rethrown; in other builds they are swallowed and the
            ' incoming value is returned.
            Try
                'Create an instance of the IWindowsFormsEditorService and use it to display our ListBoxControl
                _service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

                If Not _service Is Nothing Then
                    'Add the listbox control to the dropdown
                    _service.DropDownControl(_listBox)

                    'If an item in the listbox is selected, return the associated Value property.
                    If _listBox.SelectedItem IsNot Nothing Then Return CType(_listBox.SelectedItem, ListItem).Value
                End If

            Catch ex As Exception
#If DEBUG Then
                Throw ex
#End If
            End Try

            'Return the current value if we did not change it
            Return value
        End Function 'EditValue

        #End Region

        #Region " LoadItems "

        ''' <summary>
        ''' Each Hashtable entry maps a stored value (the key) to the text shown (the entry's
        ''' value). A Nothing table yields only the placeholder row.
        ''' </summary>
        Private Sub LoadItems(ByRef aHash As Hashtable)
            'Clear the listbox
            _listBox.Items.Clear()

            If aHash Is Nothing Then
                'No items currently available
                _listBox.Items.Add(New ListItem("<Assign items first>", Nothing))
            Else
                'Resize the dropbox to accomidate the items
                If aHash.Keys.Count > 5 Or aHash.Keys.Count = 0 Then
                    ' Zero keys, or more than five, give a five-row box; with more than five the
                    ' list scrolls.
                    _listBox.Size = New Size(0, _listBox.Font.Height * 5)
                Else
                    ' One row per key: three keys with a 13-pixel font give 39 pixels.
                    _listBox.Size = New Size(0, _listBox.Font.Height * aHash.Keys.Count)
                End If

                'Load the hashtable in reverse order (to display in proper format)
                For Each key As Object In aHash.Keys
                    ' Inserting at index 0 reverses the enumeration order, so keys enumerated A,
                    ' B, C appear as C, B, A. Hashtable itself defines no enumeration order. The
                    ' shown text is the entry's value cast to String.
                    _listBox.Items.Insert(0, New ListItem(CType(aHash(key), String), key))
                Next
            End If
        End Sub 'LoadItems

        #End Region

        #Region " GetEditStyle "

        ''' <summary>
        ''' Does the preparation for EditValue: it reloads the items from the PropertyListSpec and
        ''' preselects the row whose Value equals the spec's current value, so the drop-down opens
        ''' on it.
        ''' </summary>
        Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            Dim ctr As Integer
            Dim item As ListItem
            Dim oProp As PropertyListSpec

            Try

                If (Not (context) Is Nothing) AndAlso (Not (context.Instance) Is Nothing) Then
                    ' The cast throws if the descriptor is not a PropertySpecDescriptor, and the
                    ' Catch then handles it as described for EditValue.
                    If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyListSpec Then
                        oProp = CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item
                        LoadItems(oProp.ListItems)

                        If oProp.Value Is Nothing Then
                            ' With no current value, the selection is cleared so a highlight from
                            ' an earlier row does not carry over.
                            _listBox.SelectedIndex = -1
                        Else
                            'Highlight the correct item
                            If oProp.ListItems.ContainsKey(oProp.Value) Then
                                ' ContainsKey skips the scan for values missing from the table.
                                ' Hashtable keys cannot be Nothing, so every row here has a Value
                                ' to call Equals on.
                                For ctr = 0 To _listBox.Items.Count - 1
                                    item = CType(_listBox.Items(ctr), ListItem)
                                    If item.Value.Equals(oProp.Value) Then
                                        ' Select the item found at this index.
                                        _listBox.SelectedIndex = ctr
                                        Exit For
                                    End If
                                Next
                            Else
                                ' A value absent from the table leaves no row selected.
                                _listBox.SelectedIndex = -1
                            End If
                        End If

                        ' Read-only rows get no edit button; writable list rows get the drop-down
                        ' arrow.
                        If context.PropertyDescriptor.IsReadOnly Then
                            Return UITypeEditorEditStyle.None
                        Else
                            Return UITypeEditorEditStyle.DropDown
                        End If
                    Else
                        ' Rows whose spec is not a PropertyListSpec get no editing through this
                        ' editor.
                        Return UITypeEditorEditStyle.None
                    End If
                End If

            Catch ex As Exception
#If DEBUG Then
                Throw ex
#End If

            End Try

            ' Reached when there is no context or instance, or after an exception swallowed
            ' outside DEBUG.
            Return MyBase.GetEditStyle(context)
      End Function 'GetEditStyle

        #End Region

        #Region " OnSelectedIndexChanged "

        'this method simply closes the dropdown control when an item is selected in the list
        Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            'Close the dropdown control
            If Not _service Is Nothing Then
                ' Closing makes DropDownControl in EditValue return. Clearing the service stops
                ' later index changes from closing again.
                _service.CloseDropDown()
                _service = Nothing
            End If
        End Sub 'OnSelectedIndexChanged

        #End Region

        #Region " ListItem Class "

        'This is a simple class to associated strings with objects
        'it is used to populate the listbox control
        Private Class ListItem

            Public Sub New(ByVal Title As String, ByVal Value As Object)
                _Title = Title
                _Value = Value
            End Sub 'New

            Private _Title As String
            Public ReadOnly Property Title() As String
                Get
                    Return _Title
                End Get
            End Property

            Private _Value As Object
            Public ReadOnly Property Value() As Object
                Get
                    Return _Value
                End Get
            End Property

            ''' <summary>
            ''' The ListBox displays ToString, so rows show Title, while Value is what EditValue
            ''' returns.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return _Title
            End Function

        End Class 'ListItem

        #End Region

        End Class 'ListBoxEditor

#End Region

#Region " FormEditor Class "

    Class FormEditor
        Inherits UITypeEditor

        ''' <summary>
        ''' Taken from the first PropertyFormSpec seen and kept after that, guarded by _HasLoaded.
        ''' </summary>
        Private _Form As DesignerForm
        Private _HasLoaded As Boolean = False
        Private _service As IWindowsFormsEditorService

        Public Sub New()
        End Sub 'New

        ''' <summary>
        ''' Refreshes the form's values from the spec and shows it modally. Only DialogResult.OK
        ''' makes newValue the result. Exceptions are swallowed in every build, and the incoming
        ''' value is then returned.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

            Try
                _service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

                If Not _service Is Nothing Then
                    Dim oProp As PropertyFormSpec = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyFormSpec)

                    ' PropertyTextSpec items pass their MaxLength through maxSize; for other
                    ' specs, maxSize keeps whatever the form last held.
                    If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyTextSpec Then _Form.maxSize = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyTextSpec).MaxLength
                    _Form.oldValue = oProp.Value
                    _Form.originalValue = oProp.OrginalValue

                    'Show the form and return the new value if it was accepted
                    If _service.ShowDialog(_Form) = DialogResult.OK Then Return _Form.newValue
                End If

            Catch ex As Exception
            End Try

            'Return the current value if we did not change it
            Return value
        End Function 'EditValue

        Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle

            Try

                If (Not (context) Is Nothing) AndAlso (Not (context.Instance) Is Nothing) Then
                    If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyFormSpec Then
                        Dim oProp As PropertyFormSpec = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyFormSpec)

                        'If this is the first time it is called, get the form
                        If Not (_HasLoaded) Then
                            ' Later calls reuse this form even if a spec's Form property points
                            ' elsewhere.
                            _Form = oProp.Form
                            _HasLoaded = True
                        End If

                        ' The same values are pushed here and in EditValue, so the form reflects
                        ' the spec's state when the row is inspected and again when it is opened.
                        If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyTextSpec Then _Form.maxSize = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyTextSpec).MaxLength
                        _Form.oldValue = oProp.Value
                        _Form.originalValue = oProp.OrginalValue

                        If context.PropertyDescriptor.IsReadOnly Then
                            Return UITypeEditorEditStyle.None
                        Else
                            ' Modal gives the row an ellipsis button that leads to EditValue.
                            Return UITypeEditorEditStyle.Modal
                        End If
                    Else
                        Return UITypeEditorEditStyle.None
                    End If
                End If

            Catch ex As Exception
            End Try

            ' Reached with no context or instance, or after a swallowed exception.
            Return MyBase.GetEditStyle(context)
        End Function 'GetEditStyle

    End Class 'FormEditor

#End Region

#Region " FileNameEditor Class "

    Class FileNameEditor
        Inherits System.Windows.Forms.Design.FileNameEditor

        ''' <summary>
        ''' Taken from the spec's OpenFileDialog in GetEditStyle; EditValue shows it directly rather
        ''' than going through the base class's dialog.
        ''' </summary>
        Private _openDlg As OpenFileDialog
        Private _service As IWindowsFormsEditorService

        Public Sub New()
        End Sub 'New

        ''' <summary>
        ''' The editor service is only checked for presence; the dialog is shown on its own, and its
        ''' FileName becomes the value on OK.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
            _service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

            If Not _service Is Nothing Then
                If _openDlg.ShowDialog() = DialogResult.OK Then Return _openDlg.FileName
            End If

            'Return the current value if we did not change it
            Return value
        End Function 'EditValue

        Protected Overrides Sub InitializeDialog(ByVal dialog As OpenFileDialog)
            dialog = _openDlg
            dialog.ShowDialog()
        End Sub 'InitializeDialog

        Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            If (Not (context) Is Nothing) AndAlso (Not (context.Instance) Is Nothing) Then
                If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyFileSpec Then
                    Dim oProp As PropertyFileSpec = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyFileSpec)
                    ' The spec owns the dialog, so filters or titles set on it carry into every
                    ' edit of this row.
                    _openDlg = oProp.OpenFileDialog

                    'Point the dialog at the current file or its folder
                    If File.Exists(oProp.Value) Then
                        _openDlg.FileName = oProp.Value
                        ' An InitialDirectory already set on the spec's dialog is kept; only an
                        ' empty one is filled from the value's folder.
                        If _openDlg.InitialDirectory.Length = 0 Then _openDlg.InitialDirectory = Path.GetDirectoryName(oProp.Value)
                    ElseIf oProp.Value.Length > 0 AndAlso Directory.Exists(Path.GetDirectoryName(oProp.Value)) Then
                        ' A missing file in an existing folder: for C:\data\new.txt with C:\data
                        ' present, the dialog starts in C:\data and FileName is left as it was.
                        If _openDlg.InitialDirectory.Length = 0 Then _openDlg.InitialDirectory = Path.GetDirectoryName(oProp.Value)
                    Else
                        ' Neither the file nor its folder exists, so FileName is cleared and no
                        ' stale path is offered.
                        _openDlg.FileName = ""
                    End If

                    If context.PropertyDescriptor.IsReadOnly Then
                        Return UITypeEditorEditStyle.None
                    Else
                        ' Modal shows the ellipsis button that leads to EditValue.
                        Return UITypeEditorEditStyle.Modal
                    End If
                Else
                    Return UITypeEditorEditStyle.None
                End If
            Else
                Return MyBase.GetEditStyle(context)
            End If
        End Function 'GetEditStyle

        Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not _service Is Nothing Then
                _service.CloseDropDown()
                _service = Nothing
            End If
        End Sub 'OnSelectedIndexChanged

    End Class 'FileNameEditor

#End Region

#Region " FolderEditor Class "

    Class FolderEditor
        Inherits UITypeEditor

        ''' <summary>
        ''' Supplied by the spec in GetEditStyle; EditValue shows it without further setup.
        ''' </summary>
        Private _folderBrowser As FolderBrowserDialog
        Private _service As IWindowsFormsEditorService

        Public Sub New()
        End Sub 'New

        ''' <summary>
        ''' Returns the dialog's SelectedPath on OK; otherwise the incoming value is kept.
        ''' </summary>
        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
            _service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

            If Not _service Is Nothing Then
                If _folderBrowser.ShowDialog() = DialogResult.OK Then Return _folderBrowser.SelectedPath
            End If

            'Return the current value if we did not change it
            Return value
        End Function 'EditValue

        Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            If (Not (context) Is Nothing) AndAlso (Not (context.Instance) Is Nothing) Then
                If TypeOf CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item Is PropertyFolderSpec Then
                    Dim oProp As PropertyFolderSpec = CType(CType(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyFolderSpec)
                    ' The spec owns the dialog, so settings such as a description or root folder
                    ' made on it apply here.
                    _folderBrowser = oProp.FolderBrowserDialog

                    'Preselect the current folder if it exists
                    If Directory.Exists(oProp.Value) Then
                        ' Only an existing folder is preselected; otherwise SelectedPath is
                        ' emptied so an earlier row's path does not carry over.
                        _folderBrowser.SelectedPath = oProp.Value
                    Else
                        _folderBrowser.SelectedPath = ""
                    End If

                    If context.PropertyDescriptor.IsReadOnly Then
                        Return UITypeEditorEditStyle.None
                    Else
                        Return UITypeEditorEditStyle.Modal
                    End If
                Else
                    Return UITypeEditorEditStyle.None
                End If
            Else
                Return MyBase.GetEditStyle(context)
            End If
        End Function 'GetEditStyle

        Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Not _service Is Nothing Then
                _service.CloseDropDown()
                _service = Nothing
            End If
        End Sub 'OnSelectedIndexChanged

    End Class 'FolderEditor

#End Region

End Namespace
