' Renders a Java applet as one APPLET element with a PARAM child for each entry in a name-value
' table, added as a single literal child control. Properties only store values;
' CreateChildControls writes each attribute only when its value differs from the unset default
' (empty string, -1 or Unknown), and adds MAYSCRIPT while MayScript is True. Parameters are filled
' through AddParameter or the Parameters property, checked with IsExist and read back by
' enumerating the control itself. JavaDesigner draws the design-time view.
Option Explicit On 

Imports System.Web.UI
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Text
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix


#Region " enum Alignment "
''' <summary>
'''   Alignment property
''' </summary>
Public Enum JavaAlignment
    Unknown     ' emit nothing
    ''' <summary>
    ''' The other members are written as their names in upper case, e.g. AbsMiddle gives
    ''' ALIGN="ABSMIDDLE".
    ''' </summary>
    Left
    Right
    Top
    AbsMiddle
    AbsBottom
    TextTop
    Middle
    Baseline
    Bottom
End Enum

#End Region
''' <summary>
''' Class Java
''' <example>
''' <br>Coming Together Example</br>
''' <code language="VB">
''' <![CDATA[
''' Dim jaHistory As New System.Collections.ArrayList
''' Dim j As New PriteLix.WebControls.Java
''' Dim blnTmp As Boolean
''' blnTmp = j.AddParameter("centeryear", Now.Year)
''' blnTmp = j.AddParameter("intervalcurrentyear", True)
''' blnTmp = j.AddParameter("intervalhighlightcolor", "#FFCC33")
''' blnTmp = j.AddParameter("joddlMonth", "joddlMonth")
''' blnTmp = j.AddParameter("joddlYear", "joddlYear")
''' blnTmp = j.AddParameter("txtDate", txtBeginDate.ClientID)
''' blnTmp = j.AddParameter("lblMessage", lblMessage.Text) 
''' blnTmp = j.AddParameter("history", "")
''' For Each ent As Object In DateForm.Controls
'''     blnTmp = j.AddParameter(ent.ID, ent.ID)
''' Next
''' 
''' With j
'''     .Code = "JCalendar.class"
'''     .Codebase = "_scripts/_java/"
'''     .HSpace = 4
'''     .Height = "250"
'''     .Width = "300"
''' End With
''' 
''' DateForm.Controls.Add(j)
''' ]]>
'''</code>
''' </example>
''' </summary>
<DefaultProperty("Code"), _
Designer(GetType(PriteLix.WebControls.Design.JavaDesigner)), _
ToolboxData("<{0}:Java runat=server></{0}:Java>")> _
Public Class Java
    Inherits Control
    Implements IEnumerable


    ''' <summary>
    ''' The parameter table is created here so that AddParameter, IsExist and CreateChildControls
    ''' can use it straight away.
    ''' </summary>
    Public Sub New()
        _mParams = New Hashtable
    End Sub

#Region "Declarations"
    ''' <summary>
    ''' Maps parameter name to value; names are case-sensitive keys, and each entry becomes one
    ''' PARAM element.
    ''' </summary>
    Private _mParams As Hashtable
    Private _Align As JavaAlignment = JavaAlignment.Unknown
    Private _Name As String = ""
    Private _Code As String = ""
    Private _CodeBase As String = ""
    Private _Archive As String = ""
    Private _Alt As String = ""
    Private _Height As String = ""
    Private _Width As String = ""
    ''' <summary>
    ''' -1 means unset: HSPACE and VSPACE are written only when the value differs from -1, so 0
    ''' still renders.
    ''' </summary>
    Private _HSpace As Integer = -1
    Private _VSpace As Integer = -1
    ''' <summary>
    ''' On by default, so the bare MAYSCRIPT attribute is emitted unless this is set to False.
    ''' </summary>
    Private _MayScript As Boolean = True

#End Region
    Protected Overrides Sub CreateChildControls()
        If _Code <> "" Then
            Dim paramName As String
            Dim paramText As String
            Dim writer As New StringBuilder

            writer.Append("<APPLET")

            If _Code.Length <> 0 Then
                writer.Append(" CODE=""" & _Code & """")
            End If
            If _CodeBase.Length <> 0 Then
                writer.Append(" CODEBASE=""" & _CodeBase & """")
            End If
            If _Archive.Length <> 0 Then
                writer.Append(" ARCHIVE=""" & _Archive & """")
            End If
            If _Alt.Length <> 0 Then
                writer.Append(" ALT=""" & _Alt & """")
            End If
            If _Align <> JavaAlignment.Unknown Then
                writer.Append(" ALIGN=""" & _Align.ToString.ToUpper & """")
            End If
            If _Height.Length <> 0 Then
                writer.Append(" HEIGHT=""" & _Height & """")
            End If
            If _Width.Length <> 0 Then
                writer.Append(" WIDTH=""" & _Width & """")
            End If
            If _HSpace <> -1 Then
                ' CType on an Integer gives plain digits, e.g. HSPACE="4".
                writer.Append(" HSPACE=""" & CType(_HSpace, String) & """")
            End If
            If _VSpace <> -1 Then
                writer.Append(" VSPACE=""" & CType(_VSpace, String) & """")
            End If
            If _MayScript Then
                writer.Append(" MAYSCRIPT")
            End If
            If _Name.Length <> 0 Then
                writer.Append(" NAME=""" & _Name & """")
            End If
            ' Attributes follow a fixed order, and the tag closes before the parameters so that
            ' each PARAM becomes a child of APPLET.
            writer.Append(" >")

            ' Parameters come out in hashtable order, not in the order they were added; each value
            ' is written as given, so ("history", "") gives <PARAM NAME="history" VALUE="">.
            For Each paramName In _mParams.Keys
                writer.Append("<PARAM NAME=""" & paramName & """ VALUE=""" & _mParams(paramName) & """>")

            Next

            writer.Append("</APPLET>")
            ' add this text as a literal control
            Dim text As New LiteralControl(writer.ToString)
            Controls.Add(text)
        End If

    End Sub
#Region "Methods"


    ''' <summary>
    ''' Returns False and keeps the first value when the name is already present, instead of the
    ''' exception Hashtable.Add would throw.
    ''' </summary>
    Public Function AddParameter(ByVal Name As String, ByVal Value As String) As Boolean
        If _mParams.ContainsKey(Name) Then
            Return False
        Else
            _mParams.Add(Name, Value)
            Return True
        End If
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Replacing the table changes what is rendered and enumerated; a Nothing table makes
    ''' AddParameter, IsExist and CreateChildControls fail.
    ''' </summary>
    Public Property Parameters() As Hashtable
        Get
            Return _mParams
        End Get
        Set(ByVal Value As Hashtable)
            _mParams = Value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Any failure, such as a Nothing name or table, is rethrown as a bare
    ''' InvalidOperationException that does not keep the original as its inner exception.
    ''' </summary>
    Public Function IsExist(ByVal Name As String) As Boolean
        Try
            If _mParams.ContainsKey(Name) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw New InvalidOperationException
        End Try
    End Function
#End Region

    <Description(""), _
    Category("Configuration")> _
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal Value As String)
            _Code = Value
        End Set
    End Property

    <Description(""), _
    Category("Configuration")> _
    Public Property Codebase() As String
        Get
            Return _CodeBase
        End Get
        Set(ByVal Value As String)
            _CodeBase = Value
        End Set
    End Property

    <Description(""), _
    Category("Configuration")> _
    Public Property Archive() As String
        Get
            Return _Archive
        End Get
        Set(ByVal Value As String)
            _Archive = Value
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property Alt() As String
        Get
            Return _Alt
        End Get
        Set(ByVal Value As String)
            _Alt = Value
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property Align() As JavaAlignment
        Get
            Return _Align
        End Get
        Set(ByVal Value As JavaAlignment)
            _Align = Value
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property Width() As String
        Get
            Return _Width
        End Get
        Set(ByVal Value As String)
            ' Values longer than four characters are replaced by "100%": "300" and "75%" are kept,
            ' while "1000px" becomes "100%". A Nothing value throws here.
            If Value.Length > 4 Then
                _Width = "100%"
            Else
                _Width = Value
            End If
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property Height() As String
        Get
            Return _Height
        End Get
        Set(ByVal Value As String)
            ' Same four-character rule as Width.
            If Value.Length > 4 Then
                _Height = "100%"
            Else
                _Height = Value
            End If
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property HSpace() As Integer
        Get
            Return _HSpace
        End Get
        Set(ByVal Value As Integer)
            _HSpace = Value
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property VSpace() As Integer
        Get
            Return _VSpace
        End Get
        Set(ByVal Value As Integer)
            _VSpace = Value
        End Set
    End Property

    <Description(""), _
    Category("Configuration")> _
    Public Property MayScript() As Boolean
        Get
            Return _MayScript
        End Get
        Set(ByVal Value As Boolean)
            _MayScript = Value
        End Set
    End Property

    ''' <summary>
    ''' Written as the APPLET NAME attribute and independent of the server-side ID.
    ''' </summary>
    <Description(""), _
    Category("Configuration")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

#Region "IEnumerable"
    ''' <summary>
    ''' For Each over a Java control yields its parameters as DictionaryEntry items from the
    ''' underlying hashtable.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return _mParams.GetEnumerator
    End Function
#End Region
End Class
