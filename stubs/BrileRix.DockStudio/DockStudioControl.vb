' Stand-in for the DockStudio ActiveX docking control (CLSID 9e4aa864-ff2d-4168-a2d5-908f0137d376) that AxBrileRix.AxDockStudio hosts.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace BrileRix.StandIn

    ''' <summary>
    ''' Docks windows around its edges and shows document windows as tabs in the space left over.
    ''' Each window hosts the form it is given. Events go to the sinks advised on its
    ''' _IDockStudioEvents connection point.
    ''' </summary>
    <Guid("9e4aa864-ff2d-4168-a2d5-908f0137d376")>
    Public Class DockStudioControl
        Inherits UserControl
        Implements BrileRix.IDockStudio, IConnectionPointContainer

        Private ReadOnly _events As New EventConnectionPoint(Me, GetType(BrileRix._IDockStudioEvents))
        Private ReadOnly _dockWindows As DockWindowsCollection
        Private ReadOnly _documentWindows As DocumentWindowsCollection
        Private ReadOnly _layout As LayoutFile
        Friend ReadOnly DocumentTabs As New TabControl()
        Private _borderStyle As BrileRix.BorderStyleConstants
        Private _eventMode As BrileRix.EventModeConstants
        Private _redraw As Boolean = True
        Private _customizeMode As Boolean
        Private _autoAlign As Boolean
        Private _languageFile As String = ""
        Friend ActiveDock As DockWindowPanel
        Friend ActiveDocument As DocumentWindowPage
        Friend AddingTab As Boolean
        Private ReadOnly _sides As New Dictionary(Of DockStyle, DockSide)

        Public Sub New()
            ' Set here, so that neither is taken from the host, whose own values come from here.
            Font = Control.DefaultFont
            BackColor = SystemColors.Control
            DocumentTabs.Dock = DockStyle.Fill
            Controls.Add(DocumentTabs)
            AddHandler DocumentTabs.SelectedIndexChanged, AddressOf DocumentTabs_SelectedIndexChanged
            AddHandler DocumentTabs.MouseDoubleClick, AddressOf DocumentTabs_MouseDoubleClick
            _dockWindows = New DockWindowsCollection(Me)
            _documentWindows = New DocumentWindowsCollection(Me)
            _layout = New LayoutFile(Me)
        End Sub

        Friend ReadOnly Property DockList() As DockWindowsCollection
            Get
                Return _dockWindows
            End Get
        End Property

        Friend ReadOnly Property DocumentList() As DocumentWindowsCollection
            Get
                Return _documentWindows
            End Get
        End Property

        ''' <summary>
        ''' Puts a dock window into the side of its edge, which docks outside the document tabs.
        ''' </summary>
        Friend Sub AddEdge(ByVal panel As DockWindowPanel)
            Dim before As DockSide = TryCast(panel.Parent, DockSide)
            Dim side As DockSide = Nothing
            If Not _sides.TryGetValue(panel.Edge, side) Then
                side = New DockSide(panel.Edge)
                _sides.Add(panel.Edge, side)
                Controls.Add(side.Splitter)
                Controls.Add(side)
                DocumentTabs.BringToFront()
            End If
            side.Controls.Add(panel)
            side.Arrange()
            If before IsNot Nothing AndAlso before IsNot side Then before.Arrange()
        End Sub

        Private Sub DocumentTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim page As DocumentWindowPage = TryCast(DocumentTabs.SelectedTab, DocumentWindowPage)
            If page IsNot Nothing AndAlso page IsNot ActiveDocument AndAlso Not AddingTab Then CType(page, BrileRix.DocumentWindow).Activate()
        End Sub

        ''' <summary>
        ''' After a shown page has left the tabs, the page they now select is shown and active, as one clicked is:
        ''' Mono moves the selection only when the page removed lay before it or was the last, and otherwise leaves
        ''' the page that slid into the selected index hidden.
        ''' </summary>
        Friend Sub ShowSelectedTab()
            If DocumentTabs.SelectedTab Is Nothing Then Return
            DocumentTabs.SelectedTab.Show()
            DocumentTabs_SelectedIndexChanged(DocumentTabs, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' A double click on a tab closes (hides) that document window.
        ''' </summary>
        Private Sub DocumentTabs_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            For i As Integer = 0 To DocumentTabs.TabCount - 1
                If DocumentTabs.GetTabRect(i).Contains(e.Location) Then
                    CType(DocumentTabs.TabPages(i), BrileRix.DocumentWindow).Visible = False
                    Exit For
                End If
            Next
        End Sub

#Region " Events "

        Private Function Sinks() As BrileRix._IDockStudioEvents()
            Dim list As New List(Of BrileRix._IDockStudioEvents)
            For Each sink As Object In _events.Sinks
                list.Add(CType(sink, BrileRix._IDockStudioEvents))
            Next
            Return list.ToArray()
        End Function

        Friend Sub RaiseDockWindowShow(ByVal window As BrileRix.DockWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DockWindowShow(window, CType(0, BrileRix.VisibleStateChangedConstants))
            Next
        End Sub

        Friend Sub RaiseDockWindowHide(ByVal window As BrileRix.DockWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DockWindowHide(window, CType(0, BrileRix.VisibleStateChangedConstants))
            Next
        End Sub

        Friend Sub RaiseDockWindowActivate(ByVal window As BrileRix.DockWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DockWindowActivate(window)
            Next
        End Sub

        Friend Sub RaiseDocumentWindowShow(ByVal window As BrileRix.DocumentWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DocumentWindowShow(window, CType(0, BrileRix.VisibleStateChangedConstants))
            Next
        End Sub

        Friend Sub RaiseDocumentWindowHide(ByVal window As BrileRix.DocumentWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DocumentWindowHide(window, CType(0, BrileRix.VisibleStateChangedConstants))
            Next
        End Sub

        Friend Sub RaiseDocumentWindowActivate(ByVal window As BrileRix.DocumentWindow)
            For Each sink As BrileRix._IDockStudioEvents In Sinks()
                sink.DocumentWindowActivate(window)
            Next
        End Sub

        Private Sub EnumConnectionPoints(ByRef ppEnum As IEnumConnectionPoints) Implements IConnectionPointContainer.EnumConnectionPoints
            Throw New NotSupportedException("Connection points are found by their interface id only.")
        End Sub

        Private Sub FindConnectionPoint(ByRef riid As Guid, ByRef ppCP As IConnectionPoint) Implements IConnectionPointContainer.FindConnectionPoint
            ppCP = If(riid = _events.InterfaceId, _events, Nothing)
        End Sub

#End Region

#Region " IDockStudio "

        Private ReadOnly Property OcxDockWindows() As BrileRix.DockWindows Implements BrileRix.IDockStudio.DockWindows
            Get
                Return _dockWindows
            End Get
        End Property

        Private ReadOnly Property OcxDocumentWindows() As BrileRix.DocumentWindows Implements BrileRix.IDockStudio.DocumentWindows
            Get
                Return _documentWindows
            End Get
        End Property

        Private ReadOnly Property OcxLayout() As BrileRix.Layout Implements BrileRix.IDockStudio.Layout
            Get
                Return _layout
            End Get
        End Property

        Private ReadOnly Property OcxActiveDockWindow() As BrileRix.DockWindow Implements BrileRix.IDockStudio.ActiveDockWindow
            Get
                Return ActiveDock
            End Get
        End Property

        Private ReadOnly Property OcxActiveDocumentWindow() As BrileRix.DocumentWindow Implements BrileRix.IDockStudio.ActiveDocumentWindow
            Get
                Return ActiveDocument
            End Get
        End Property

        Private Property OcxFont() As stdole.IFontDisp Implements BrileRix.IDockStudio.Font
            Get
                Return New FontDisp(Font)
            End Get
            Set(ByVal value As stdole.IFontDisp)
                Font = FontDisp.ToFont(value)
            End Set
        End Property

        Private Sub let_Font(ByVal ppVal As stdole.IFontDisp) Implements BrileRix.IDockStudio.let_Font
            Font = FontDisp.ToFont(ppVal)
        End Sub

        Private Property OcxBackColor() As UInteger Implements BrileRix.IDockStudio.BackColor
            Get
                Return CUInt(ColorTranslator.ToOle(BackColor))
            End Get
            Set(ByVal value As UInteger)
                BackColor = ColorTranslator.FromOle(CInt(value))
            End Set
        End Property

        Private Property OcxBorderStyle() As BrileRix.BorderStyleConstants Implements BrileRix.IDockStudio.BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As BrileRix.BorderStyleConstants)
                _borderStyle = value
                BorderStyle = If(CInt(value) = 0, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Private Property OcxEventMode() As BrileRix.EventModeConstants Implements BrileRix.IDockStudio.EventMode
            Get
                Return _eventMode
            End Get
            Set(ByVal value As BrileRix.EventModeConstants)
                _eventMode = value
            End Set
        End Property

        Private Property OcxRedraw() As Boolean Implements BrileRix.IDockStudio.Redraw
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                _redraw = value
                If value Then ResumeLayout(True) Else SuspendLayout()
            End Set
        End Property

        Private Property OcxCustomizeMode() As Boolean Implements BrileRix.IDockStudio.CustomizeMode
            Get
                Return _customizeMode
            End Get
            Set(ByVal value As Boolean)
                _customizeMode = value
            End Set
        End Property

        Private Property OcxAutoAlignToParent() As Boolean Implements BrileRix.IDockStudio.AutoAlignToParent
            Get
                Return _autoAlign
            End Get
            Set(ByVal value As Boolean)
                _autoAlign = value
                If value Then AlignToParent()
            End Set
        End Property

        Private Property OcxLanguageFile() As String Implements BrileRix.IDockStudio.LanguageFile
            Get
                Return _languageFile
            End Get
            Set(ByVal value As String)
                _languageFile = value
            End Set
        End Property

        Private ReadOnly Property OcxHandle() As Integer Implements BrileRix.IDockStudio.Handle
            Get
                Return Handle.ToInt32()
            End Get
        End Property

        Private Sub AlignToParent() Implements BrileRix.IDockStudio.AlignToParent
            If Parent IsNot Nothing Then Bounds = Parent.ClientRectangle
        End Sub

        Private Sub About() Implements BrileRix.IDockStudio.About
            MessageBox.Show("Docking windows and document tabs (stand-in of the DockStudio control).", "About DockStudio")
        End Sub

        ' Command bars, categories, popup windows and the older _v1_0 objects are not part of
        ' this stand-in.
        Private Shared Function NotHere(ByVal name As String) As Exception
            Return New NotSupportedException(name & " is not part of the DockStudio stand-in.")
        End Function

        Private ReadOnly Property OcxDockWindows_v1_0() As BrileRix.IDockWindows_v1_0 Implements BrileRix.IDockStudio.DockWindows_v1_0
            Get
                Throw NotHere("DockWindows_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxDocumentWindows_v1_0() As BrileRix.IDocumentWindows_v1_0 Implements BrileRix.IDockStudio.DocumentWindows_v1_0
            Get
                Throw NotHere("DocumentWindows_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxActiveDockWindow_v1_0() As BrileRix.DockWindow_v1_0 Implements BrileRix.IDockStudio.ActiveDockWindow_v1_0
            Get
                Throw NotHere("ActiveDockWindow_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxActiveDocumentWindow_v1_0() As BrileRix.DocumentWindow_v1_0 Implements BrileRix.IDockStudio.ActiveDocumentWindow_v1_0
            Get
                Throw NotHere("ActiveDocumentWindow_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxCommandBars_v1_0() As BrileRix.ICommandBars_v1_0 Implements BrileRix.IDockStudio.CommandBars_v1_0
            Get
                Throw NotHere("CommandBars_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxCommands_v1_0() As BrileRix.ICommands_v1_0 Implements BrileRix.IDockStudio.Commands_v1_0
            Get
                Throw NotHere("Commands_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxCategories_v1_0() As BrileRix.ICategories_v1_0 Implements BrileRix.IDockStudio.Categories_v1_0
            Get
                Throw NotHere("Categories_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxActiveCustomizeControl_v1_0() As BrileRix.ICommandBarControl_v1_0 Implements BrileRix.IDockStudio.ActiveCustomizeControl_v1_0
            Get
                Throw NotHere("ActiveCustomizeControl_v1_0")
            End Get
        End Property

        Private ReadOnly Property OcxClient() As BrileRix.Client Implements BrileRix.IDockStudio.Client
            Get
                Throw NotHere("Client")
            End Get
        End Property

        Private ReadOnly Property OcxTopLevelParent() As BrileRix.Parent Implements BrileRix.IDockStudio.TopLevelParent
            Get
                Throw NotHere("TopLevelParent")
            End Get
        End Property

        Private ReadOnly Property OcxVersion() As Single Implements BrileRix.IDockStudio.Version
            Get
                Throw NotHere("Version")
            End Get
        End Property

        Private ReadOnly Property OcxCategories() As BrileRix.Categories Implements BrileRix.IDockStudio.Categories
            Get
                Throw NotHere("Categories")
            End Get
        End Property

        Private ReadOnly Property OcxCommandBars() As BrileRix.CommandBars Implements BrileRix.IDockStudio.CommandBars
            Get
                Throw NotHere("CommandBars")
            End Get
        End Property

        Private ReadOnly Property OcxCommands() As BrileRix.Commands Implements BrileRix.IDockStudio.Commands
            Get
                Throw NotHere("Commands")
            End Get
        End Property

        Private ReadOnly Property OcxActiveCustomizeControl() As BrileRix.CommandBarControl Implements BrileRix.IDockStudio.ActiveCustomizeControl
            Get
                Throw NotHere("ActiveCustomizeControl")
            End Get
        End Property

        Private ReadOnly Property OcxPopupWindows() As BrileRix.PopupWindows Implements BrileRix.IDockStudio.PopupWindows
            Get
                Throw NotHere("PopupWindows")
            End Get
        End Property

        Private ReadOnly Property OcxSource() As Object Implements BrileRix.IDockStudio.Source
            Get
                Throw NotHere("Source")
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' One outgoing interface's connection point: holds the advised sinks under their cookies.
    ''' </summary>
    Friend Class EventConnectionPoint
        Implements IConnectionPoint

        Private ReadOnly _container As IConnectionPointContainer
        Private ReadOnly _interface As Type
        Private ReadOnly _sinks As New Dictionary(Of Integer, Object)
        Private _nextCookie As Integer = 1

        Public Sub New(ByVal container As IConnectionPointContainer, ByVal eventInterface As Type)
            _container = container
            _interface = eventInterface
        End Sub

        Public ReadOnly Property InterfaceId() As Guid
            Get
                Return _interface.GUID
            End Get
        End Property

        Public ReadOnly Property Sinks() As ICollection(Of Object)
            Get
                Return New List(Of Object)(_sinks.Values)
            End Get
        End Property

        Public Sub GetConnectionInterface(ByRef pIID As Guid) Implements IConnectionPoint.GetConnectionInterface
            pIID = _interface.GUID
        End Sub

        Public Sub GetConnectionPointContainer(ByRef ppCPC As IConnectionPointContainer) Implements IConnectionPoint.GetConnectionPointContainer
            ppCPC = _container
        End Sub

        Public Sub Advise(ByVal pUnkSink As Object, ByRef pdwCookie As Integer) Implements IConnectionPoint.Advise
            If Not _interface.IsInstanceOfType(pUnkSink) Then Throw New InvalidCastException("The sink does not implement " & _interface.Name & ".")
            pdwCookie = _nextCookie
            _nextCookie += 1
            _sinks.Add(pdwCookie, pUnkSink)
        End Sub

        Public Sub Unadvise(ByVal dwCookie As Integer) Implements IConnectionPoint.Unadvise
            If Not _sinks.Remove(dwCookie) Then Throw New ArgumentException("No sink is advised under this cookie.", "dwCookie")
        End Sub

        Public Sub EnumConnections(ByRef ppEnum As IEnumConnections) Implements IConnectionPoint.EnumConnections
            Throw New NotSupportedException("Connections are not enumerated.")
        End Sub
    End Class

End Namespace
