' Stand-in for Infragistics.WebUI.Shared (the base the suite's web controls build on): licence types, presets, client checks.
Imports System.ComponentModel
Imports System.Web
Imports System.Web.UI

Namespace Infragistics.WebUI.Shared

    ''' <summary>The licence a suite control is granted; the stand-in provider never grants one.</summary>
    Public Class UltraLicense
        Inherits License
        Private _key As String
        Public Sub New(ByVal key As String)
            _key = key
        End Sub
        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return _key
            End Get
        End Property
        Public Overrides Sub Dispose()
        End Sub
    End Class

    ''' <summary>Names the product a control is licensed under.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class UltraLicenseAttribute
        Inherits Attribute
        Private _product As String
        Public Sub New(ByVal product As String)
            _product = product
        End Sub
        Public ReadOnly Property Product() As String
            Get
                Return _product
            End Get
        End Property
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class NetAdvantageLicenseAttribute
        Inherits Attribute
    End Class

    ''' <summary>The suite's licence provider. This stand-in holds no licence keys: it refuses every request.</summary>
    Public Class UltraLicenseProvider
        Inherits LicenseProvider
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            If allowExceptions Then Throw New LicenseException(type, instance, "No valid licence for " & type.Name & ".")
            Return Nothing
        End Function
    End Class

    Public Interface IUltraLicensedComponent
        ReadOnly Property License() As UltraLicense
    End Interface

    Public Enum PresetType
        All
        Appearance
        Behavior
    End Enum

    ''' <summary>A control whose settings can be saved to and loaded from a preset file.</summary>
    Public Interface ISupportPresetSerialization
        ''' <summary>The mask naming the properties a preset holds.</summary>
        ReadOnly Property FilterDocument() As System.Xml.XmlDocument
    End Interface

    ''' <summary>A control that a grid can use to edit or show a cell value.</summary>
    Public Interface IProvidesEmbeddableEditor
        ReadOnly Property EditorID() As String
        ReadOnly Property EditorClientID() As String
        Function CanEditType(ByVal type As Type) As Boolean
        Function CanRenderType(ByVal type As Type) As Boolean
        Function RenderValue(ByVal value As Object) As String
    End Interface

    ''' <summary>What the requesting browser can do, read from the request's browser capabilities.</summary>
    Public Class ClientMachine
        Private _ready As Boolean
        Private _upLevel As Boolean
        Private _ie As Boolean
        Private _ie4 As Boolean
        Private _xp As Boolean
        Private _opera As Boolean
        Private _major As Integer

        Public ReadOnly Property IsReady() As Boolean
            Get
                Return _ready
            End Get
        End Property
        Public ReadOnly Property IsUpLevel() As Boolean
            Get
                Return _upLevel
            End Get
        End Property
        Public ReadOnly Property IsIE() As Boolean
            Get
                Return _ie
            End Get
        End Property
        Public ReadOnly Property IsIE4() As Boolean
            Get
                Return _ie4
            End Get
        End Property
        Public ReadOnly Property IsOpera() As Boolean
            Get
                Return _opera
            End Get
        End Property
        Public ReadOnly Property MajorVersion() As Integer
            Get
                Return _major
            End Get
        End Property
        Public ReadOnly Property IsXP() As Boolean
            Get
                Return _xp
            End Get
        End Property

        ''' <summary>Reads the browser of the control's page request; without one nothing is known yet.</summary>
        Public Sub FillValues(ByVal control As Control)
            If control Is Nothing OrElse control.Page Is Nothing Then Return
            Dim request As HttpRequest
            Try
                request = control.Page.Request
            Catch ex As HttpException
                Return
            End Try
            If request Is Nothing OrElse request.Browser Is Nothing Then Return
            Dim b As HttpBrowserCapabilities = request.Browser
            _ie = String.Compare(b.Browser, "IE", True) = 0
            _major = b.MajorVersion
            _opera = String.Compare(b.Browser, "Opera", True) = 0
            _ie4 = _ie AndAlso b.MajorVersion = 4
            _upLevel = b.EcmaScriptVersion.Major >= 1 AndAlso b.W3CDomVersion.Major >= 1
            _xp = request.UserAgent IsNot Nothing AndAlso request.UserAgent.IndexOf("Windows NT 5.1") >= 0
            _ready = True
        End Sub
    End Class

End Namespace
