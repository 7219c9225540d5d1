' Stand-in for Cambro DbCombo: a combo box whose list comes from a server method the page names.
Imports System.Collections
Imports System.Data
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Cambro.Web.DbCombo

    ''' <summary>Marks a shared method that may fill a DbCombo's list.</summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class ResultsMethodAttribute
        Inherits Attribute
        Private _allowed As Boolean
        Public Sub New(ByVal allowed As Boolean)
            _allowed = allowed
        End Sub
        Public ReadOnly Property Allowed() As Boolean
            Get
                Return _allowed
            End Get
        End Property
    End Class

    ''' <summary>The server state a DbCombo hands to its results method.</summary>
    <Serializable()>
    Public Class SecureHashtable
        Inherits Hashtable
        Public Sub New()
        End Sub
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>What a results method is asked: at most Top rows matching Query, with the combo's server state.</summary>
    Public Class ServerMethodArgs
        Private _top As Integer
        Private _query As String
        Private _state As SecureHashtable
        Public Sub New(ByVal top As Integer, ByVal query As String, ByVal state As SecureHashtable)
            _top = top
            _query = query
            _state = state
        End Sub
        Public ReadOnly Property Top() As Integer
            Get
                Return _top
            End Get
        End Property
        Public ReadOnly Property Query() As String
            Get
                Return _query
            End Get
        End Property
        Public ReadOnly Property ServerState() As SecureHashtable
            Get
                Return _state
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Renders a text box for the search text and a list of the chosen row and the rows the results
    ''' method (ServerType.ServerMethod, marked ResultsMethod(True)) returns for that text: first column
    ''' the value, second the text. The chosen value and text come back on post back and raise
    ''' SelectedItemChanged.
    ''' </summary>
    <ParseChildren(True), PersistChildren(False)>
    Public Class DbCombo
        Inherits WebControl
        Implements IPostBackDataHandler

        Private Const MaxRows As Integer = 50
        Private _state As New SecureHashtable()
        Private _changed As Boolean

        Public Event SelectedItemChanged As EventHandler

        Public Property Value() As String
            Get
                Return CStr(If(ViewState("Value"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("Value") = v
            End Set
        End Property

        Public Property Text() As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("Text") = v
            End Set
        End Property

        ''' <summary>The folder the combo's client files are served from.</summary>
        Public Property ServerDir() As String
            Get
                Return CStr(If(ViewState("ServerDir"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("ServerDir") = v
            End Set
        End Property

        Public Property ServerType() As String
            Get
                Return CStr(If(ViewState("ServerType"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("ServerType") = v
            End Set
        End Property

        Public Property ServerMethod() As String
            Get
                Return CStr(If(ViewState("ServerMethod"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("ServerMethod") = v
            End Set
        End Property

        ''' <summary>Values handed to the results method; kept across post backs.</summary>
        Public Property ServerState() As Hashtable
            Get
                Return _state
            End Get
            Set(ByVal v As Hashtable)
                _state = If(v Is Nothing, New SecureHashtable(), New SecureHashtable(v))
            End Set
        End Property

        Public Property ServerStateSecretString() As String
            Get
                Return CStr(If(ViewState("ServerStateSecretString"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("ServerStateSecretString") = v
            End Set
        End Property

        ''' <summary>The product's registration key; kept as given.</summary>
        Public Property RegistrationKey() As String
            Get
                Return CStr(If(ViewState("RegistrationKey"), ""))
            End Get
            Set(ByVal v As String)
                ViewState("RegistrationKey") = v
            End Set
        End Property

        Public Property ShowDbComboLink() As Boolean
            Get
                Return CBool(If(ViewState("ShowDbComboLink"), True))
            End Get
            Set(ByVal v As Boolean)
                ViewState("ShowDbComboLink") = v
            End Set
        End Property

        Public Property HideAllSelectTags() As Boolean
            Get
                Return CBool(If(ViewState("HideAllSelectTags"), False))
            End Get
            Set(ByVal v As Boolean)
                ViewState("HideAllSelectTags") = v
            End Set
        End Property

        ''' <summary>Clears the chosen value and text.</summary>
        Public Sub Reset()
            Value = ""
            Text = ""
        End Sub

        ''' <summary>Asks the results method for the rows matching the query; value/text pairs.</summary>
        Public Function GetResults(ByVal query As String) As ArrayList
            Dim rows As New ArrayList()
            If ServerType.Length = 0 OrElse ServerMethod.Length = 0 Then Return rows
            Dim t As Type = FindType(ServerType)
            If t Is Nothing Then Return rows
            Dim m As MethodInfo = t.GetMethod(ServerMethod, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If m Is Nothing Then Return rows
            Dim mark As ResultsMethodAttribute = CType(Attribute.GetCustomAttribute(m, GetType(ResultsMethodAttribute)), ResultsMethodAttribute)
            If mark Is Nothing OrElse Not mark.Allowed Then Return rows
            Dim result As Object = m.Invoke(Nothing, New Object() {New ServerMethodArgs(MaxRows, query, _state)})
            If TypeOf result Is DataSet Then result = If(CType(result, DataSet).Tables.Count > 0, CType(result, DataSet).Tables(0), Nothing)
            If TypeOf result Is DataTable Then result = CType(result, DataTable).DefaultView
            If TypeOf result Is IDataReader Then
                Dim reader As IDataReader = CType(result, IDataReader)
                While reader.Read() AndAlso rows.Count < MaxRows
                    rows.Add(New Pair(CStr(reader(0)), CStr(reader(If(reader.FieldCount > 1, 1, 0)))))
                End While
                reader.Close()
            ElseIf TypeOf result Is DataView Then
                For Each r As DataRowView In CType(result, DataView)
                    If rows.Count >= MaxRows Then Exit For
                    rows.Add(New Pair(CStr(r(0)), CStr(r(If(r.Row.Table.Columns.Count > 1, 1, 0)))))
                Next
            End If
            Return rows
        End Function

        Private Shared Function FindType(ByVal name As String) As Type
            Dim t As Type = Type.GetType(name)
            If t IsNot Nothing Then Return t
            For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                t = a.GetType(name)
                If t IsNot Nothing Then Return t
            Next
            Return Nothing
        End Function

        Protected Overrides Function SaveViewState() As Object
            Return New Pair(MyBase.SaveViewState(), New Hashtable(_state))
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Dim p As Pair = TryCast(savedState, Pair)
            If p Is Nothing Then
                MyBase.LoadViewState(savedState)
                Return
            End If
            MyBase.LoadViewState(p.First)
            If p.Second IsNot Nothing Then _state = New SecureHashtable(CType(p.Second, Hashtable))
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Page IsNot Nothing Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal values As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim query As String = values(UniqueID & "$query")
            Dim chosen As String = values(UniqueID & "$list")
            If chosen IsNot Nothing AndAlso chosen.Length > 0 AndAlso chosen <> Value Then
                ' The list was rendered for the search text held before this post.
                For Each row As Pair In GetResults(Text)
                    If CStr(row.First) = chosen Then
                        Value = chosen
                        Text = CStr(row.Second)
                        Return True
                    End If
                Next
            End If
            If query IsNot Nothing AndAlso query <> Text Then Text = query
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text")
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$query")
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text)
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Input)
            writer.RenderEndTag()
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID & "$list")
            If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
            writer.RenderBeginTag(HtmlTextWriterTag.Select)
            writer.RenderBeginTag(HtmlTextWriterTag.Option)
            writer.RenderEndTag()
            ' The chosen row first, then the rows matching the search text (none without one).
            Dim rows As New ArrayList()
            If Value.Length > 0 Then rows.Add(New Pair(Value, Text))
            If Text.Length > 0 Then
                For Each row As Pair In GetResults(Text)
                    If CStr(row.First) <> Value Then rows.Add(row)
                Next
            End If
            For Each row As Pair In rows
                writer.AddAttribute(HtmlTextWriterAttribute.Value, CStr(row.First))
                If CStr(row.First) = Value Then writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected")
                writer.RenderBeginTag(HtmlTextWriterTag.Option)
                writer.WriteEncodedText(CStr(row.Second))
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace
