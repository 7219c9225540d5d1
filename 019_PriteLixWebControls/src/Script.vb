' Collects client script snippets in three name-keyed tables and places each one where the page
' needs it. Function bodies become client script blocks and page entries become startup scripts,
' both registered in OnPreRender; in-line entries are written during Render at the control's own
' position. Every snippet gets its own opening tag from BuildBeginTag, which applies the shared
' language, type and source settings. The Add methods refuse duplicate names, while the Hashtable
' properties expose or replace the tables directly.
Imports System.ComponentModel

Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>Class SCRIPT
''' <example>
''' <br>Example</br>
''' <code language="VB">
''' <![CDATA[
''' Dim oFN As PriteLix.WebControls.Script
''' oFN = PriteLix.WebControls.ScriptFactory.NewScript
''' With oFN
''' .ScriptLanguage = "JavaScript"
''' .Functions.Add("Add" , "function Add(num1,num2){return num1 + num2;}")
''' .Functions.Add("Subtract" , "function Subtract(num1,num2){return num1 + num2;}")
''' .InLines.Add("CurrentTime" , "<INPUT TYPE=""text""  ID=""mytext"" VALUE=""" & Date.Now & """>")
''' .Pages.Add("CurrentTime" , "document.all.mytext.Value = Date();")
''' End With 
''' Me.Page.Controls.Add(oFN)
''' ]]>
'''</code>
''' </example>
''' </summary>
<DefaultProperty("Text"), _
ToolboxData("<{0}:Script runat=server></{0}:Script>")> _
Public Class Script
    Inherits WebControl

#Region "declarations"
    Private _Function As Hashtable = New Hashtable
    Private _Page As Hashtable = New Hashtable
    Private _InLine As Hashtable = New Hashtable
    Private _ScriptLanguage As String
    Private _ScriptSource As String
    Private _ScriptType As String
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns False and keeps the existing body on a repeated name, whereas the Functions
    ''' property's own Add would throw instead.
    ''' </summary>
    Public Function AddFunction(ByVal Name As String, ByVal Value As String) As Boolean
        If _Function.ContainsKey(Name) Then
            Return False
        Else
            _Function.Add(Name, Value)
            Return True
        End If
    End Function

    Public Function AddPage(ByVal Name As String, ByVal Value As String) As Boolean
        If _Page.ContainsKey(Name) Then
            Return False
        Else
            _Page.Add(Name, Value)
            Return True
        End If

    End Function

    Public Function AddInLine(ByVal Name As String, ByVal Value As String) As Boolean
        If _InLine.ContainsKey(Name) Then
            Return False
        Else
            _InLine.Add(Name, Value)
            Return True
        End If

    End Function

#End Region

#Region "Properties"
    Public Property InLines() As Hashtable
        Set(ByVal Value As Hashtable)
            _InLine = Value
        End Set
        Get
            Return _InLine
        End Get
    End Property

    Public Property Pages() As Hashtable
        Set(ByVal Value As Hashtable)
            _Page = Value
        End Set
        Get
            Return _Page
        End Get
    End Property

    Public Property Functions() As Hashtable
        Set(ByVal Value As Hashtable)
            _Function = Value
        End Set
        Get
            Return _Function
        End Get
    End Property

    <Category("Configuration"), _
    DefaultValue(""), _
    Bindable(True)> _
    Public Property ScriptLanguage() As String
        Set(ByVal Value As String)
            _ScriptLanguage = Value
        End Set
        Get
            Return _ScriptLanguage
        End Get
    End Property

    <Category("Configuration"), _
    DefaultValue(""), _
    Bindable(True)> _
    Public Property ScriptSource() As String
        Set(ByVal Value As String)
            _ScriptSource = Value
        End Set
        Get
            Return _ScriptSource
        End Get
    End Property

    <Category("Configuration"), _
    DefaultValue(""), _
    Bindable(True)> _
    Public Property ScriptType() As String

        Set(ByVal Value As String)
            _ScriptType = Value
        End Set
        Get
            Return _ScriptType
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Only the in-line entries are written here, each in its own script tag at the control's
    ''' position; WebControl's usual outer tag is not written.
    ''' </summary>
    Protected Overrides Sub Render(ByVal output As HtmlTextWriter)

        'write the script tag to the output stream
        Dim iInLine As String
        For Each iInLine In _InLine.Keys
            output.Write(BuildBeginTag() & _InLine(iInLine) & "</script>")
        Next

    End Sub

    ''' <summary>
    ''' Runs before rendering so the page can still place the blocks: functions go in the client
    ''' script block area and page entries in startup scripts. The registration checks use keys
    ''' shared across the whole page, so a second Script control using the same name adds nothing.
    ''' </summary>
    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
        MyBase.OnPreRender(e)
        Dim iName As String
        For Each iName In _Function.Keys
            If Not Parent.Page.IsClientScriptBlockRegistered(iName) Then
                ' Functions and page scripts get a line break after the opening tag and are
                ' wrapped in an HTML comment, which in-line entries are not.
                Parent.Page.RegisterClientScriptBlock(iName, BuildBeginTag(True) & "<!-- " & vbCrLf & _Function(iName) & vbCrLf & " // --></script>")
            End If
        Next

        For Each iName In _Page.Keys
            If Not Parent.Page.IsStartupScriptRegistered(iName) Then
                Parent.Page.RegisterStartupScript(iName, BuildBeginTag(True) & "<!-- " & vbCrLf & _Page(iName) & vbCrLf & " // --></script>")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the opening tag from the language, type and source settings; e.g. ScriptType
    ''' "text/javascript" with no source gives &lt;script language="JavaScript"
    ''' type="text/javascript"&gt;.
    ''' </summary>
    Private Function BuildBeginTag(Optional ByVal LineFeed As Boolean = False) As String
        Dim tempStr As String = ""
        'build the opening script tag
        If Len(_ScriptLanguage) = 0 Then _ScriptLanguage = "JavaScript"
        tempStr = "<script language=""" & _ScriptLanguage & """"
        If Len(_ScriptType) <> 0 Then tempStr += " type=""" & _ScriptType & """"
        ' A source, once set, is added to every tag this control writes, not just to one of them.
        If Len(_ScriptSource) <> 0 Then tempStr += " src=""" & _ScriptSource & """"

        tempStr += ">"
        If LineFeed Then tempStr += vbCrLf
        Return tempStr
    End Function

End Class
