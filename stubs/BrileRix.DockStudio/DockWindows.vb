' Stand-in for the DockStudio control's dock windows, document windows, their collections and its layout file.
Imports System.Xml

Namespace BrileRix.StandIn

    ''' <summary>
    ''' Finds a window by name, or by its 1-based position when the index is a number.
    ''' </summary>
    Friend Module WindowIndex
        Public Function Find(Of T As Class)(ByVal windows As List(Of T), ByVal index As Object, ByVal nameOfWindow As Func(Of T, String)) As T
            If TypeOf index Is String Then
                For Each window As T In windows
                    If String.Equals(nameOfWindow(window), CStr(index), StringComparison.OrdinalIgnoreCase) Then Return window
                Next
            ElseIf index IsNot Nothing AndAlso IsNumeric(index) Then
                Dim position As Integer = CInt(index)
                If position >= 1 AndAlso position <= windows.Count Then Return windows(position - 1)
            End If
            Throw New ArgumentException("No window has the index " & CStr(index) & ".", "Index")
        End Function

        ''' <summary>
        ''' Shows a form inside a window: no border, filling the host.
        ''' </summary>
        Public Sub Attach(ByVal host As Control, ByVal form As Object)
            Dim aForm As Form = TryCast(form, Form)
            If aForm Is Nothing Then
                If form IsNot Nothing Then Throw New ArgumentException("A window hosts a Form.", "Form")
                Return
            End If
            aForm.FormBorderStyle = FormBorderStyle.None
            aForm.TopLevel = False
            aForm.Location = System.Drawing.Point.Empty
            host.Controls.Add(aForm)
            FitForms(host, EventArgs.Empty)
            aForm.Visible = True
        End Sub

        ''' <summary>
        ''' Sizes the forms a window hosts to fill it. A window squeezed to nothing leaves them at
        ''' their last size: Mono maps a child form again each time it comes back from zero size,
        ''' and the form sizes itself again, for ever.
        ''' </summary>
        Public Sub FitForms(ByVal sender As Object, ByVal e As EventArgs)
            Dim host As Control = CType(sender, Control)
            If host.ClientSize.Width <= 0 OrElse host.ClientSize.Height <= 0 Then Return
            For Each child As Control In host.Controls
                If TypeOf child Is Form Then child.Bounds = host.ClientRectangle
            Next
        End Sub

        Public Sub Detach(ByVal host As Control, ByVal form As Object)
            Dim aForm As Form = TryCast(form, Form)
            If aForm IsNot Nothing AndAlso host.Controls.Contains(aForm) Then
                aForm.Visible = False
                host.Controls.Remove(aForm)
            End If
        End Sub
    End Module

#Region " Dock windows "

    Public Class DockWindowsCollection
        Implements BrileRix.DockWindows

        Private ReadOnly _owner As DockStudioControl
        Private ReadOnly _windows As New List(Of DockWindowPanel)
        Private ReadOnly _images As New ImageCollection()

        Friend Sub New(ByVal owner As DockStudioControl)
            _owner = owner
        End Sub

        Friend Function Add(ByVal name As String, ByVal caption As String, ByVal form As Object, ByVal visible As Boolean, ByVal position As BrileRix.DockWindowPositionConstants) As DockWindowPanel
            Dim window As New DockWindowPanel(_owner, name, caption)
            _windows.Add(window)
            window.Position = position
            _owner.AddEdge(window)
            If form IsNot Nothing Then CType(window, BrileRix.DockWindow).Form = form
            CType(window, BrileRix.DockWindow).Visible = visible
            Return window
        End Function

        Friend Sub Remove(ByVal window As DockWindowPanel)
            _windows.Remove(window)
        End Sub

        Friend ReadOnly Property Windows() As List(Of DockWindowPanel)
            Get
                Return _windows
            End Get
        End Property

        Public Function AddForm(Optional ByVal Name As String = "", Optional ByVal Caption As String = "", Optional ByVal Icon As stdole.IPictureDisp = Nothing, Optional ByVal Form As Object = Nothing, Optional ByVal Visible As Boolean = False, Optional ByVal Position As BrileRix.DockWindowPositionConstants = BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionLeft) As BrileRix.DockWindowForm Implements BrileRix.IDockWindows.AddForm
            Return Add(Name, Caption, Form, Visible, Position)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As BrileRix.DockWindowForm Implements BrileRix.IDockWindows.Item
            Get
                Return WindowIndex.Find(_windows, Index, Function(w As DockWindowPanel) w.WindowName)
            End Get
        End Property

        Public ReadOnly Property Images() As BrileRix.Images Implements BrileRix.IDockWindows.Images
            Get
                Return _images
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements BrileRix.IDockWindows.GetEnumerator, IEnumerable.GetEnumerator
            Return New List(Of DockWindowPanel)(_windows).GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' One edge of the control, sized by its splitter: the dock windows shown there share it, one
    ''' below the other at the left and right, side by side at the top and bottom.
    ''' </summary>
    Public Class DockSide
        Inherits Panel

        Friend ReadOnly Splitter As New Splitter()

        Friend Sub New(ByVal edge As DockStyle)
            Dock = edge
            Splitter.Dock = edge
            If edge = DockStyle.Left OrElse edge = DockStyle.Right Then Width = 200 Else Height = 150
            Visible = False
            Splitter.Visible = False
            AddHandler Resize, Sub() Arrange()
        End Sub

        ''' <summary>
        ''' Shows the edge while a window of it is shown and divides the edge among those shown.
        ''' </summary>
        Friend Sub Arrange()
            Dim shown As New List(Of Control)
            For Each window As Control In Controls
                If CType(window, BrileRix.DockWindow).Visible Then shown.Add(window)
            Next
            Visible = shown.Count > 0
            Splitter.Visible = shown.Count > 0
            Dim across As Boolean = (Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom)
            Dim length As Integer = If(across, ClientSize.Width, ClientSize.Height)
            For i As Integer = 0 To shown.Count - 1
                Dim first As Integer = length * i \ shown.Count
                Dim span As Integer = length * (i + 1) \ shown.Count - first
                shown(i).Bounds = If(across, New Rectangle(first, 0, span, ClientSize.Height), New Rectangle(0, first, ClientSize.Width, span))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A window docked at one edge, in that edge's DockSide: a caption bar with a close button
    ''' over the hosted form.
    ''' </summary>
    Public Class DockWindowPanel
        Inherits Panel
        Implements BrileRix.DockWindowForm

        Private ReadOnly _owner As DockStudioControl
        Private ReadOnly _captionBar As New Label()
        Private ReadOnly _content As New Panel()
        Friend Edge As DockStyle
        Private _position As BrileRix.DockWindowPositionConstants
        Private _visible As Boolean
        Private _form As Object
        Private _image As BrileRix.Image
        Private _tag As Object

        Friend Sub New(ByVal owner As DockStudioControl, ByVal name As String, ByVal caption As String)
            _owner = owner
            Me.Name = name
            _captionBar.Text = caption
            _captionBar.Dock = DockStyle.Top
            _captionBar.Height = 20
            _captionBar.BackColor = SystemColors.ActiveCaption
            _captionBar.ForeColor = SystemColors.ActiveCaptionText
            Dim closeButton As New Button()
            closeButton.Text = "x"
            closeButton.Dock = DockStyle.Right
            closeButton.Width = 20
            AddHandler closeButton.Click, Sub() CType(Me, BrileRix.DockWindow).Visible = False
            _captionBar.Controls.Add(closeButton)
            _content.Dock = DockStyle.Fill
            AddHandler _content.Resize, AddressOf WindowIndex.FitForms
            Controls.Add(_content)
            Controls.Add(_captionBar)
            AddHandler _content.Enter, Sub() Activate()
            ' Hidden until shown, like a new document window.
            Visible = False
        End Sub

        Friend ReadOnly Property WindowName() As String
            Get
                Return Name
            End Get
        End Property

        Friend Property Position() As BrileRix.DockWindowPositionConstants
            Get
                Return _position
            End Get
            Set(ByVal value As BrileRix.DockWindowPositionConstants)
                _position = value
                Dim edge As DockStyle
                Select Case value
                    Case BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionTop, BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionInnerTop
                        edge = DockStyle.Top
                    Case BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionRight, BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionInnerRight
                        edge = DockStyle.Right
                    Case BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionBottom, BrileRix.DockWindowPositionConstants.dsxpDockWindowPositionInnerBottom
                        edge = DockStyle.Bottom
                    Case Else
                        edge = DockStyle.Left
                End Select
                Me.Edge = edge
            End Set
        End Property

        ''' <summary>
        ''' Width of the window's edge at the left or right, height at the top or bottom.
        ''' </summary>
        Friend Property Extent() As Integer
            Get
                Return If(Edge = DockStyle.Left OrElse Edge = DockStyle.Right, Parent.Width, Parent.Height)
            End Get
            Set(ByVal value As Integer)
                If Edge = DockStyle.Left OrElse Edge = DockStyle.Right Then Parent.Width = value Else Parent.Height = value
            End Set
        End Property

        Private Property WindowNameImpl() As String Implements BrileRix.DockWindow.Name
            Get
                Return Name
            End Get
            Set(ByVal value As String)
                Name = value
            End Set
        End Property

        Private Property CaptionImpl() As String Implements BrileRix.DockWindow.Caption
            Get
                Return _captionBar.Text
            End Get
            Set(ByVal value As String)
                _captionBar.Text = value
            End Set
        End Property

        Private Property VisibleImpl() As Boolean Implements BrileRix.DockWindow.Visible
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                If value = _visible Then Return
                _visible = value
                Visible = value
                CType(Parent, DockSide).Arrange()
                If value Then
                    ' A window shown shows the form it holds, which its caller may have hidden.
                    If TypeOf _form Is Form Then CType(_form, Form).Visible = True
                    _owner.RaiseDockWindowShow(Me)
                Else
                    If _owner.ActiveDock Is Me Then _owner.ActiveDock = Nothing
                    _owner.RaiseDockWindowHide(Me)
                End If
            End Set
        End Property

        Private Property FormImpl() As Object Implements BrileRix.DockWindow.Form
            Get
                Return _form
            End Get
            Set(ByVal value As Object)
                WindowIndex.Detach(_content, _form)
                _form = Nothing
                WindowIndex.Attach(_content, value)
                _form = value
            End Set
        End Property

        Private Property ImageImpl() As BrileRix.Image Implements BrileRix.DockWindow.Image
            Get
                Return _image
            End Get
            Set(ByVal value As BrileRix.Image)
                _image = value
            End Set
        End Property

        Private Property TagImpl() As Object Implements BrileRix.DockWindow.Tag
            Get
                Return _tag
            End Get
            Set(ByVal value As Object)
                _tag = value
            End Set
        End Property

        Private Sub Activate() Implements BrileRix.DockWindow.Activate, BrileRix.IDockWindowForm.Activate
            If Not _visible Then Throw New InvalidOperationException("A hidden dock window cannot be activated.")
            _content.Focus()
            If _owner.ActiveDock IsNot Me Then
                _owner.ActiveDock = Me
                _owner.RaiseDockWindowActivate(Me)
            End If
        End Sub

        Private Sub Delete() Implements BrileRix.DockWindow.Delete, BrileRix.IDockWindowForm.Delete
            If _owner.ActiveDock Is Me Then _owner.ActiveDock = Nothing
            _owner.DockList.Remove(Me)
            Dim side As DockSide = CType(Parent, DockSide)
            side.Controls.Remove(Me)
            side.Arrange()
            Dispose()
        End Sub

        Private Sub DockAt(ByVal Position As BrileRix.DockWindowPositionConstants, Optional ByVal RelativeDockWindow As Object = Nothing) Implements BrileRix.DockWindow.Dock, BrileRix.IDockWindowForm.Dock
            Me.Position = Position
            _owner.AddEdge(Me)
        End Sub

        Private Function get_RelativeDockPosition(ByVal DockState As BrileRix.DockWindowDockStateConstants) As BrileRix.DockWindowPositionConstants Implements BrileRix.DockWindow.get_RelativeDockPosition, BrileRix.IDockWindowForm.get_RelativeDockPosition
            Return _position
        End Function

        Private Sub Drag() Implements BrileRix.DockWindow.Drag, BrileRix.IDockWindowForm.Drag
            Throw New NotSupportedException("Dock windows are moved with Dock here, not dragged.")
        End Sub
    End Class

    ''' <summary>
    ''' The images dock windows show, by key.
    ''' </summary>
    Public Class ImageCollection
        Implements BrileRix.Images

        Private ReadOnly _images As New Dictionary(Of String, BrileRix.Image)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal Index As Object) As BrileRix.Image Implements BrileRix.Images.Item
            Get
                Dim image As BrileRix.Image = Nothing
                If Index Is Nothing OrElse Not _images.TryGetValue(CStr(Index), image) Then Throw New ArgumentException("No image has the key " & CStr(Index) & ".", "Index")
                Return image
            End Get
        End Property
    End Class

#End Region

#Region " Document windows "

    Public Class DocumentWindowsCollection
        Implements BrileRix.DocumentWindows

        Private ReadOnly _owner As DockStudioControl
        Private ReadOnly _windows As New List(Of DocumentWindowPage)
        Private ReadOnly _behaviour As New FormBehaviour()

        Friend Sub New(ByVal owner As DockStudioControl)
            _owner = owner
        End Sub

        Friend Sub Remove(ByVal window As DocumentWindowPage)
            _windows.Remove(window)
        End Sub

        Friend ReadOnly Property Behaviour() As FormBehaviour
            Get
                Return _behaviour
            End Get
        End Property

        Public Function AddForm(Optional ByVal Name As String = "", Optional ByVal Caption As String = "", Optional ByVal Icon As stdole.IPictureDisp = Nothing, Optional ByVal Form As Object = Nothing, Optional ByVal Visible As Boolean = False, Optional ByVal DocumentTabGroup As BrileRix.DocumentTabGroupConstants = BrileRix.DocumentTabGroupConstants.dsxpDocumentTabGroupActive, Optional ByVal RelativeDocumentWindow As Object = Nothing) As BrileRix.DocumentWindowForm Implements BrileRix.IDocumentWindows.AddForm
            Dim window As New DocumentWindowPage(_owner, Name, Caption)
            _windows.Add(window)
            If Form IsNot Nothing Then CType(window, BrileRix.DocumentWindow).Form = Form
            CType(window, BrileRix.DocumentWindow).Visible = Visible
            Return window
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As BrileRix.DocumentWindowForm Implements BrileRix.IDocumentWindows.Item
            Get
                Return WindowIndex.Find(_windows, Index, Function(w As DocumentWindowPage) w.WindowName)
            End Get
        End Property

        Public Function GetForm(ByVal Index As Object) As BrileRix.DocumentWindowForm Implements BrileRix.IDocumentWindows.GetForm
            Return Item(Index)
        End Function

        Public ReadOnly Property DefaultFormBehaviour() As BrileRix.DocumentWindowFormBehaviour Implements BrileRix.IDocumentWindows.DefaultFormBehaviour
            Get
                Return _behaviour
            End Get
        End Property

        Public Sub HideAll() Implements BrileRix.IDocumentWindows.HideAll
            For Each window As BrileRix.DocumentWindow In New List(Of DocumentWindowPage)(_windows)
                window.Visible = False
            Next
        End Sub

        Public Sub Arrange(ByVal Arrangement As BrileRix.DocumentWindowArrangementConstants) Implements BrileRix.IDocumentWindows.Arrange
            Throw New NotSupportedException("Document windows are shown as tabs here and are not arranged.")
        End Sub

        Public Function AddForm_v1_0(Optional ByVal Name As String = "", Optional ByVal Caption As String = "", Optional ByVal Icon As stdole.IPictureDisp = Nothing, Optional ByVal Form As Object = Nothing, Optional ByVal Visible As Boolean = False, Optional ByVal DocumentTabGroup As BrileRix.DocumentTabGroupConstants = BrileRix.DocumentTabGroupConstants.dsxpDocumentTabGroupActive, Optional ByVal RelativeDocumentWindow As Object = Nothing) As BrileRix.IDocumentWindowForm_v1_0 Implements BrileRix.IDocumentWindows.AddForm_v1_0
            Throw New NotSupportedException("The _v1_0 document windows are not part of the DockStudio stand-in.")
        End Function

        Public Function GetForm_v1_0(ByVal Index As Object) As BrileRix.IDocumentWindowForm_v1_0 Implements BrileRix.IDocumentWindows.GetForm_v1_0
            Throw New NotSupportedException("The _v1_0 document windows are not part of the DockStudio stand-in.")
        End Function

        Public Function GetEnumerator() As IEnumerator Implements BrileRix.IDocumentWindows.GetEnumerator, IEnumerable.GetEnumerator
            Return New List(Of DocumentWindowPage)(_windows).GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' What happens to a document window when it is hidden: it is deleted (AutoDeleteOnHide), and
    ''' a deleted window closes its form (AutoUnloadForm).
    ''' </summary>
    Public Class FormBehaviour
        Implements BrileRix.DocumentWindowFormBehaviour

        Private _autoDelete As Boolean = True
        Private _autoUnload As Boolean = True

        Public Property AutoDeleteOnHide() As Boolean Implements BrileRix.DocumentWindowFormBehaviour.AutoDeleteOnHide
            Get
                Return _autoDelete
            End Get
            Set(ByVal value As Boolean)
                _autoDelete = value
            End Set
        End Property

        Public Property AutoUnloadForm() As Boolean Implements BrileRix.DocumentWindowFormBehaviour.AutoUnloadForm
            Get
                Return _autoUnload
            End Get
            Set(ByVal value As Boolean)
                _autoUnload = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A document window: a tab of the control's document tabs while it is visible.
    ''' </summary>
    Public Class DocumentWindowPage
        Inherits TabPage
        Implements BrileRix.DocumentWindowForm

        Private ReadOnly _owner As DockStudioControl
        Private _visible As Boolean
        Private _deleted As Boolean
        Private _form As Object
        Private _tag As Object

        Friend Sub New(ByVal owner As DockStudioControl, ByVal name As String, ByVal caption As String)
            _owner = owner
            Me.Name = name
            Text = caption
            AddHandler Resize, AddressOf WindowIndex.FitForms
        End Sub

        Friend ReadOnly Property WindowName() As String
            Get
                Return Name
            End Get
        End Property

        Private Property WindowNameImpl() As String Implements BrileRix.DocumentWindow.Name
            Get
                Return Name
            End Get
            Set(ByVal value As String)
                Name = value
            End Set
        End Property

        Private Property CaptionImpl() As String Implements BrileRix.DocumentWindow.Caption
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Private Property VisibleImpl() As Boolean Implements BrileRix.DocumentWindow.Visible
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                If value = _visible OrElse _deleted Then Return
                _visible = value
                If value Then
                    ' The page is in the tabs and selected before its form shows, so that the form shows inside it.
                    _owner.AddingTab = True
                    _owner.DocumentTabs.TabPages.Add(Me)
                    _owner.DocumentTabs.SelectedTab = Me
                    _owner.AddingTab = False
                    If TypeOf _form Is Form Then CType(_form, Form).Visible = True
                    _owner.RaiseDocumentWindowShow(Me)
                    ' The selected page is active once it is shown.
                    If _owner.DocumentTabs.SelectedTab Is Me Then Activate()
                Else
                    LeaveTabs()
                    _owner.RaiseDocumentWindowHide(Me)
                    If _owner.DocumentList.Behaviour.AutoDeleteOnHide Then Delete()
                End If
            End Set
        End Property

        Private Property FormImpl() As Object Implements BrileRix.DocumentWindow.Form
            Get
                Return _form
            End Get
            Set(ByVal value As Object)
                WindowIndex.Detach(Me, _form)
                _form = Nothing
                WindowIndex.Attach(Me, value)
                _form = value
            End Set
        End Property

        Private Property TagImpl() As Object Implements BrileRix.DocumentWindow.Tag
            Get
                Return _tag
            End Get
            Set(ByVal value As Object)
                _tag = value
            End Set
        End Property

        Private Sub Activate() Implements BrileRix.DocumentWindow.Activate
            If _deleted Then Throw New ObjectDisposedException(Name, "The document window was deleted.")
            If Not _visible Then CType(Me, BrileRix.DocumentWindow).Visible = True
            If _owner.ActiveDocument Is Me Then Return
            _owner.ActiveDocument = Me
            _owner.DocumentTabs.SelectedTab = Me
            _owner.RaiseDocumentWindowActivate(Me)
        End Sub

        ''' <summary>
        ''' Takes the page out of the tabs. One holding the focus gives it to the tabs first: Mono would move it
        ''' there after, reading their old selected index. The page the tabs then select is shown.
        ''' </summary>
        Private Sub LeaveTabs()
            If _owner.ActiveDocument Is Me Then _owner.ActiveDocument = Nothing
            If Contains(_owner.ActiveControl) Then _owner.DocumentTabs.Select()
            _owner.DocumentTabs.TabPages.Remove(Me)
            _owner.ShowSelectedTab()
        End Sub

        Private Sub Delete() Implements BrileRix.DocumentWindow.Delete
            If _deleted Then Return
            _deleted = True
            LeaveTabs()
            _owner.DocumentList.Remove(Me)
            If _form IsNot Nothing AndAlso _owner.DocumentList.Behaviour.AutoUnloadForm Then
                CType(_form, Form).Close()
            Else
                WindowIndex.Detach(Me, _form)
            End If
            _form = Nothing
            ' A shown window that is deleted has left the tabs: its host is told, as for one hidden.
            If _visible Then _owner.RaiseDocumentWindowHide(Me)
            Dispose()
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Saves the dock windows (name, caption, edge, size, shown or not) to an XML file and puts
    ''' them back from it; a window named in the file and not there yet is created without a form.
    ''' </summary>
    Public Class LayoutFile
        Implements BrileRix.Layout

        Private ReadOnly _owner As DockStudioControl

        Friend Sub New(ByVal owner As DockStudioControl)
            _owner = owner
        End Sub

        Public Sub SaveToFile(ByVal FileName As String) Implements BrileRix.Layout.SaveToFile
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("DockStudioLayout")
            doc.AppendChild(root)
            For Each window As DockWindowPanel In _owner.DockList.Windows
                Dim item As XmlElement = doc.CreateElement("DockWindow")
                Dim asDock As BrileRix.DockWindow = window
                item.SetAttribute("Name", asDock.Name)
                item.SetAttribute("Caption", asDock.Caption)
                item.SetAttribute("Visible", XmlConvert.ToString(asDock.Visible))
                item.SetAttribute("Position", XmlConvert.ToString(CInt(window.Position)))
                item.SetAttribute("Size", XmlConvert.ToString(window.Extent))
                root.AppendChild(item)
            Next
            doc.Save(FileName)
        End Sub

        Public Sub LoadFromFile(ByVal FileName As String) Implements BrileRix.Layout.LoadFromFile
            Dim doc As New XmlDocument()
            doc.Load(FileName)
            For Each item As XmlElement In doc.SelectNodes("/DockStudioLayout/DockWindow")
                Dim name As String = item.GetAttribute("Name")
                Dim position As BrileRix.DockWindowPositionConstants = CType(XmlConvert.ToInt32(item.GetAttribute("Position")), BrileRix.DockWindowPositionConstants)
                Dim window As DockWindowPanel = _owner.DockList.Windows.Find(Function(w As DockWindowPanel) String.Equals(w.WindowName, name, StringComparison.OrdinalIgnoreCase))
                If window Is Nothing Then
                    window = _owner.DockList.Add(name, item.GetAttribute("Caption"), Nothing, False, position)
                ElseIf window.Position <> position Then
                    CType(window, BrileRix.DockWindow).Dock(position)
                End If
                Dim asDock As BrileRix.DockWindow = window
                asDock.Caption = item.GetAttribute("Caption")
                window.Extent = XmlConvert.ToInt32(item.GetAttribute("Size"))
                asDock.Visible = XmlConvert.ToBoolean(item.GetAttribute("Visible"))
            Next
        End Sub
    End Class

End Namespace
