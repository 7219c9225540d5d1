' Holds configuration for a task and the task classes it exposes, plus a checkbox tree node used
' by the interface controls. TaskAssembly stores the task's identity, assembly details, interval,
' type and dependency files, and its default indexer looks up TaskClass entries in the item store
' inherited from its collection base. TaskClass is a plain record whose text form is its Name. The
' CheckBox node decides on each left click whether to toggle itself or to re-raise its own
' CheckedChanged event with arguments captured from the base node's event.
Option Strict Off
Option Explicit On 
Imports beldaVan.Service.Interface.Collection
Imports beldaVan.Service.Interface.Controls
Imports beldaVan.DataTable
Imports beldaVan.Service.Interface.Funktions

Namespace Collection
Public Class TaskAssembly
    Inherits beldaVan.Factory.SysConfigCollection

    ''' <summary>
    ''' Field defaults apply until callers assign values: zero IDs, empty strings, IgnoreDB off, and
    ''' the preset interval and type below.
    ''' </summary>
    Private _IDConfigTasks As Integer = 0
    Private _ConfigFileID As Integer = 0
    Private _TaskID As Integer = 0
    Private _TaskTitle As String = ""
    Private _TaskFile As String = ""
    Private _TaskGUID As String = ""
    Private _AssName As String = ""
    Private _AssVersion As String = ""
    Private _AssToken As String = ""
    Private _AssCulture As String = ""
    Private _TaskDescription As String = ""
    ''' <summary>
    ''' Created per instance, so DependencyFiles is never Nothing unless a caller assigns Nothing
    ''' through the setter.
    ''' </summary>
    Private _DependencyFiles As New Hashtable
    ''' <summary>
    ''' The interval is kept as a comma-separated string and stored as is; nothing in this class
    ''' parses or validates it.
    ''' </summary>
    Private _TaskInterval As String = "0,1,0,0"
    Private _ClassName As String = ""
    Private _TaskType As Integer = 50
    Private _IgnoreDB As Boolean = False

    Public Property DependencyFiles() As Hashtable
        Get
            Return _DependencyFiles
        End Get
        Set(ByVal Value As Hashtable)
            _DependencyFiles = Value
        End Set
    End Property

    Public Property ConfigFileID() As Integer
        Get
            Return _ConfigFileID
        End Get
        Set(ByVal Value As Integer)
            _ConfigFileID = Value
        End Set
    End Property

    Public Property IDConfigTasks() As Integer
        Get
            Return _IDConfigTasks
        End Get
        Set(ByVal Value As Integer)
            _IDConfigTasks = Value
        End Set
    End Property

    Public Property TaskFile() As String
        Get
            Return _TaskFile
        End Get
        Set(ByVal Value As String)
            _TaskFile = Value
        End Set
    End Property

    Public Property TaskInterval() As String
        Get
            Return _TaskInterval
        End Get
        Set(ByVal Value As String)
            _TaskInterval = Value
        End Set
    End Property

    Public Property TaskID() As Integer
        Get
            Return _TaskID
        End Get
        Set(ByVal Value As Integer)
            _TaskID = Value
        End Set
    End Property
    Public Property TaskType() As Integer
        Get
            Return _TaskType
        End Get
        Set(ByVal Value As Integer)
            _TaskType = Value
        End Set
    End Property
    Public Property TaskGUID() As String
        Get
            Return _TaskGUID
        End Get
        Set(ByVal Value As String)
            _TaskGUID = Value
        End Set
    End Property
    Public Property TaskDescription() As String
        Get
            Return _TaskDescription
        End Get
        Set(ByVal Value As String)
            _TaskDescription = Value
        End Set
    End Property
    Public Property TaskTitle() As String
        Get
            Return _TaskTitle
        End Get
        Set(ByVal Value As String)
            _TaskTitle = Value
        End Set
    End Property
    Public Property AssName() As String
        Get
            Return _AssName
        End Get
        Set(ByVal Value As String)
            _AssName = Value
        End Set
    End Property
    Public Property AssVersion() As String
        Get
            Return _AssVersion
        End Get
        Set(ByVal Value As String)
            _AssVersion = Value
        End Set
    End Property
    Public Property AssToken() As String
        Get
            Return _AssToken
        End Get
        Set(ByVal Value As String)
            _AssToken = Value
        End Set
    End Property
    Public Property AssCulture() As String
        Get
            Return _AssCulture
        End Get
        Set(ByVal Value As String)
            _AssCulture = Value
        End Set
    End Property
    Public Property ClassName() As String
        Get
            Return _ClassName
        End Get
        Set(ByVal Value As String)
            _ClassName = Value
        End Set
    End Property

    Public Property IgnoreDB() As Boolean
        Get
            Return _IgnoreDB
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreDB = Value
        End Set
    End Property

    ''' <summary>
    ''' The text form is the numeric TaskID, not the title, so a list or combo bound to these
    ''' objects shows IDs.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _TaskID.ToString
    End Function

    ''' <summary>
    ''' Looks EnumValue up in the inherited _Value table, uses the value found there as the key into
    ''' _Items and casts that item to TaskClass. An unknown name returns Nothing, and so does any
    ''' failure during the lookup or cast, so callers must test for Nothing rather than catch
    ''' errors. Browsable(False) hides it from property grids.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Default Public ReadOnly Property Classes(ByVal EnumValue As String) As TaskClass
        Get
            Try
                If _Value.ContainsKey(EnumValue) Then
                    Return CType(_Items(_Value.Item(EnumValue)), TaskClass)
                Else
                    Return Nothing
                End If
            Catch e As Exception
                Return Nothing
            End Try
        End Get

    End Property

End Class

''' <summary>
''' Simple record for one class of a task; its IgnoreDB is independent of TaskAssembly.IgnoreDB and
''' starts False.
''' </summary>
Public Class TaskClass
    Private _Fullname As String = ""
    Private _Name As String = ""
    Private _Description As String = ""
    Private _ID As Integer = 0
    Private _Ignore As Boolean

    ''' <summary>
    ''' Returning Name makes bound lists show the short name rather than Fullname.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Name
    End Function

    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    Public Property IgnoreDB() As Boolean
        Get
            Return _Ignore
        End Get
        Set(ByVal Value As Boolean)
            _Ignore = Value
        End Set
    End Property

    Public Property Fullname() As String
        Get
            Return _Fullname
        End Get
        Set(ByVal Value As String)
            _Fullname = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

End Class

End Namespace


Namespace Controls


    ''' <summary>
    ''' Checkbox tree node whose left clicks are split by their horizontal offset inside the node,
    ''' as done in OnMouseDown.
    ''' </summary>
    Public Class CheckBox
        Inherits Xceed.SmartUI.Controls.OptionList.CheckBoxNode

        ''' <summary>
        ''' Declared separately from the base node's CheckedChanged; it is raised only from
        ''' OnMouseDown, never by a change of Checked.
        ''' </summary>
        Event CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ''' <summary>
        ''' Last arguments seen on the base CheckedChanged; Nothing until that event has fired once,
        ''' in which case the own event carries Nothing.
        ''' </summary>
        Private lastE As EventArgs
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub
        ''' <summary>
        ''' CalculateSize and PaintForeground only pass through to the base node, so sizing and
        ''' drawing match a plain CheckBoxNode.
        ''' </summary>
        Protected Overrides Function CalculateSize(ByVal graphics As System.Drawing.Graphics, ByVal font As System.Drawing.Font, ByVal format As System.Drawing.StringFormat) As System.Drawing.Size
            Return MyBase.CalculateSize(graphics, font, format)
        End Function

        Protected Overloads Overrides Sub PaintForeground(ByVal e As Xceed.SmartUI.SmartItemPaintEventArgs)
            MyBase.PaintForeground(e)
        End Sub

        ''' <summary>
        ''' Right and middle clicks are ignored entirely and are not even passed to the base
        ''' handler.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                MyBase.OnMouseDown(e)
                ' Converts the click to node-local coordinates. For example, a click at form X 40
                ' with the root control's display area at X 10 and this node's at X 5 gives local
                ' X 25, which is past 16, so Checked is flipped here; a click at local X 16 or
                ' less leaves Checked alone and re-raises the own event.
                If Me.PointFromForm(e.X, e.Y).X > 16 Or Not e.Button = MouseButtons.Left Then


                    Me.Checked = Not Me.Checked
                Else
                    RaiseEvent CheckedChanged(Me, Me.lastE)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Converts form coordinates to node-local ones by subtracting first the root control's
        ''' display origin and then this node's display origin; the caller uses only the X result.
        ''' </summary>
        Protected Function PointFromForm(ByVal x As Integer, ByVal y As Integer) As Point
            Dim p As New Point(x, y)
            p.Offset(0 - Me.RootSmartControl.DisplayRectangle.X, 0 - Me.RootSmartControl.DisplayRectangle.Y)
            p.Offset(0 - Me.DisplayRectangle.X, 0 - Me.DisplayRectangle.Y)
            Return p
        End Function

        ''' <summary>
        ''' Caches the base event's arguments so the next click inside the left strip can forward
        ''' them.
        ''' </summary>
        Private Sub CustomCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CheckedChanged
            Me.lastE = e
        End Sub
    End Class
End Namespace
