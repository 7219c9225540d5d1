' Renders a Flash movie by building an OBJECT element with PARAM children and a nested EMBED
' element that repeats the same settings, then adding that markup as a single literal child
' control. The property setters only store values; CreateChildControls reads them all, and
' BuildAlignmentString turns the alignment enum into the short code used for both ALIGN and
' SALIGN. Nothing is produced while FileUrl is empty. FlashDesigner supplies the design-time view.
Option Strict On
Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Text

#Region " enums "
''' <summary>
''' Each member except Center maps to a one- or two-letter code in BuildAlignmentString; Center maps
''' to an empty string.
''' </summary>
Public Enum FlashAlignment
    Center
    Left
    Right
    Top
    Bottom
    TopLeft
    TopRight
    BottomLeft
    BottomRight
End Enum

''' <summary>
''' Written by member name into SCALE, e.g. NoBorder gives SCALE="NoBorder".
''' </summary>
Public Enum FlashScaling
    ShowAll
    NoBorder
    ExactFit
End Enum

''' <summary>
''' PARAM QUALITY and EMBED QUALITY both get the member name, e.g. "High".
''' Reordering members does not change the output.
''' </summary>
Public Enum FlashQuality
    Best
    High
    Medium
    AutoHigh
    AutoLow
    Low
End Enum
#End Region

''' <summary>
''' Class FlashControl
''' </summary>
<Designer(GetType(PriteLix.WebControls.Design.FlashDesigner)), _
ToolboxData("<{0}:FlashControl runat=server></{0}:FlashControl>"), _
DefaultProperty("FileUrl")> _
Public Class FlashControl
    Inherits Control

#Region " Declarations "
    ''' <summary>
    ''' Stored as the enum and translated only at render time, so ALIGN and SALIGN always carry the
    ''' same code.
    ''' </summary>
    Private _alignment As FlashAlignment = FlashAlignment.Center
    ''' <summary>
    ''' Has no default, so an unset background renders as BGCOLOR="" in both elements.
    ''' </summary>
    Private _background As String
    ''' <summary>
    ''' These three defaults are written verbatim into CLASSID, PLUGINSPAGE and CODEBASE, and their
    ''' setters replace them without any check.
    ''' </summary>
    Private _ClassID As String = "clsid:D27CDB6E-AE6D-11cf-96B8-444553540000"
    Private _PluginPage As String = "http://www.macromedia.com/shockwave/download/index.cgi?P1_Prod_Version=ShockwaveFlash"
    Private _CodeBase As String = "http://active.macromedia.com/flash5/cabs/swflash.cab#version=5,0,0,0"
    Private _baseUrl As String = ""
    Private _fileUrl As String = ""
    Private _Title As String = ""
    ''' <summary>
    ''' Pixel sizes held as integers and written unchanged into both OBJECT and EMBED; 200 by 200
    ''' unless set.
    ''' </summary>
    Private _height As Integer = 200
    Private _loop As Boolean = True
    Private _menu As Boolean = True
    Private _play As Boolean = True
    Private _quality As FlashQuality = FlashQuality.High
    Private _scaling As FlashScaling = FlashScaling.ShowAll
    Private _width As Integer = 200
#End Region

    ''' <summary>
    ''' ASP.NET calls this when child controls are first needed, so property changes made after the
    ''' children exist do not alter the markup already built.
    ''' </summary>
    Protected Overrides Sub CreateChildControls()
        ' A Nothing string compares equal to "" in VB, so an unset FileUrl also skips rendering
        ' and leaves the control with no output.
        If _fileUrl <> "" Then
            Dim flashParsed As String = Me.BuildAlignmentString

            Dim writer As New StringBuilder
            writer.Append("<OBJECT CLASSID=""" & _ClassID & """ ")
            ' Integer dimensions go out as plain numbers with no unit, e.g. WIDTH="200".
            writer.Append("WIDTH=""" & _width.ToString)
            writer.Append(""" HEIGHT=""" & _height.ToString)
            writer.Append(""" CODEBASE=""" & _CodeBase & """>")

            ' <PARAM> elements carry the settings for the ActiveX object

            writer.Append("<PARAM NAME=""MOVIE"" VALUE=""" & _fileUrl & """>")
            ' Booleans render through ToString as "True" or "False".
            writer.Append("<PARAM NAME=""PLAY"" VALUE=""" & _play.ToString & """>")

            writer.Append("<PARAM NAME=""LOOP"" VALUE=""" & _loop.ToString & """>")

            ' Me.ID is the server-side ID, not ClientID; an unset ID gives an empty VALUE here and
            ' an empty NAME on EMBED.
            writer.Append("<PARAM NAME=""ID"" VALUE=""" & Me.ID & """>")

            writer.Append("<PARAM NAME=""SCALE"" VALUE=""" & _scaling.ToString & """>")
            writer.Append("<PARAM NAME=""BGCOLOR"" VALUE=""" & _background & """>")

            writer.Append("<PARAM NAME=""MENU"" VALUE=""" & _menu.ToString & """>")
            writer.Append("<PARAM NAME=""ALIGN"" VALUE=""" & flashParsed & """>")
            writer.Append("<PARAM NAME=""QUALITY"" VALUE=""" & _quality.ToString & """>")

            ' <EMBED> is used by browsers that render the movie through a plug-in

            ' Clientside script may reference elements using the expando attributes NAME and ID
            writer.Append("<EMBED SRC=""")
            writer.Append(_fileUrl)
            writer.Append(""" WIDTH=""")
            ' StringBuilder.Append formats the Integer and Boolean values the same way ToString
            ' does above, so OBJECT and EMBED carry identical values.
            writer.Append(_width)
            writer.Append(""" HEIGHT=""")
            writer.Append(_height)
            writer.Append(""" PLAY=""")
            writer.Append(_play)
            writer.Append(""" SALIGN=""")
            writer.Append(flashParsed)
            writer.Append(""" MENU=""")
            writer.Append(_menu)
            writer.Append(""" NAME=""")
            writer.Append(Me.ID)
            writer.Append(""" BGCOLOR=""")
            writer.Append(_background)
            writer.Append(""" SCALE=""")
            writer.Append(_scaling.ToString)
            writer.Append(""" LOOP=""")
            writer.Append(_loop)
            writer.Append(""" QUALITY=""")
            ' The member name is written, as in the PARAM above. For example,
            ' FlashQuality.AutoLow gives QUALITY="AutoLow" here.
            writer.Append(_quality.ToString)
            writer.Append(""" PLUGINSPAGE=""" & _PluginPage & """>")

            ' Closing EMBED before OBJECT keeps EMBED nested inside the OBJECT element.
            writer.Append("</EMBED></OBJECT>")

            ' add this text as a literal control
            Dim text As New LiteralControl(writer.ToString)
            ' The markup is one LiteralControl child, so Control's default rendering writes it
            ' where the control sits on the page.
            Controls.Add(text)
        End If
    End Sub


#Region "Properties"
    <Description(""), _
    Category("Configuration")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    <Description(""), _
    Category("Configuration")> _
    Public Property PluginPage() As String
        Get
            Return _PluginPage
        End Get
        Set(ByVal Value As String)
            _PluginPage = Value
        End Set
    End Property


    ''' <summary>
    ''' Replacing this changes which ActiveX class the OBJECT element asks the browser to load.
    ''' </summary>
    <Description(""), _
    Category("Configuration")> _
    Public Property ClassID() As String
        Get
            Return _ClassID
        End Get
        Set(ByVal Value As String)
            _ClassID = Value
        End Set
    End Property


    ''' <summary>
    ''' Must be non-empty for any output; the value is written both as the MOVIE parameter and as
    ''' the EMBED SRC.
    ''' </summary>
    <Description(""), _
       Category("Configuration")> _
       Public Property FileUrl() As String
        Get
            Return (_fileUrl)
        End Get
        Set(ByVal Value As String)
            _fileUrl = Value
        End Set
    End Property

    <Description(""), _
    Category("Configuration")> _
    Public Property CodeBase() As String
        Get
            Return _CodeBase
        End Get
        Set(ByVal Value As String)
            _CodeBase = Value
        End Set
    End Property
    <Description(""), _
    Category("Display")> _
    Public Property Quality() As FlashQuality
        Get
            Return (_quality)
        End Get
        Set(ByVal Value As FlashQuality)
            _quality = Value
        End Set
    End Property

    ''' <summary>
    ''' Width and Height are integers here, unlike the string sizes on Java.
    ''' </summary>
    <Description(""), _
    Category("Display")> _
    Public Property Width() As Integer
        Get
            Return (_width)
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property
    <Description(""), _
    Category("Display")> _
    Public Property Height() As Integer
        Get
            Return (_height)
        End Get
        Set(ByVal Value As Integer)
            _height = Value
        End Set
    End Property


    <Description(""), _
       Category("Animation")> _
       Public Property LoopingIsEnabled() As Boolean
        Get
            Return (_loop)
        End Get
        Set(ByVal Value As Boolean)
            _loop = Value
        End Set
    End Property


    ''' <summary>
    ''' Drives both the PLAY parameter and the EMBED PLAY attribute; LoopingIsEnabled and
    ''' MenuIsEnabled do the same for LOOP and MENU.
    ''' </summary>
    <Description(""), _
       Category("Animation")> _
       Public Property AutoPlayIsEnabled() As Boolean
        Get
            Return (_play)
        End Get
        Set(ByVal Value As Boolean)
            _play = Value
        End Set
    End Property

    <Description(""), _
    Category("Display")> _
    Public Property MenuIsEnabled() As Boolean
        Get
            Return (_menu)
        End Get
        Set(ByVal Value As Boolean)
            _menu = Value
        End Set
    End Property

    <Description(""), _
        Category("Configuration")> _
        Public Property BaseUrl() As String
        Get
            Return (_baseUrl)
        End Get
        Set(ByVal Value As String)
            _baseUrl = Value
        End Set
    End Property
    ''' <summary>
    ''' Written as given into BGCOLOR with no format check, so the caller supplies a value such as
    ''' "#FFFFFF".
    ''' </summary>
    <Description(""), _
    Category("Display")> _
    Public Property Background() As String
        Get
            Return (_background)
        End Get
        Set(ByVal Value As String)
            _background = Value
        End Set
    End Property
    <Description(""), _
    Category("Display")> _
    Public Property Scaling() As FlashScaling
        Get
            Return (_scaling)
        End Get
        Set(ByVal Value As FlashScaling)
            _scaling = Value
        End Set
    End Property

    ''' <summary>
    ''' Alignment property
    ''' </summary>
    <Description("Specifies the alignment of text."), _
      Category("Display")> _
    Public Property Alignment() As FlashAlignment
        Get
            Return (_alignment)
        End Get
        Set(ByVal Value As FlashAlignment)
            _alignment = Value
        End Set
    End Property

#End Region
#Region "Methods"
    ''' <summary>
    ''' Maps the alignment to the code used in ALIGN and SALIGN; for example BottomLeft gives "bl",
    ''' and Center gives "", which still emits ALIGN="" rather than leaving the attribute out.
    ''' </summary>
    Private Function BuildAlignmentString() As String

        Dim flashParsed As String = ""
        Select Case (_alignment)
            Case FlashAlignment.Center
                flashParsed = ""
                Exit Select

            Case FlashAlignment.Left
                flashParsed = "l"
                Exit Select

            Case FlashAlignment.Right
                flashParsed = "r"
                Exit Select

            Case FlashAlignment.Top
                flashParsed = "t"
                Exit Select

            Case FlashAlignment.Bottom
                flashParsed = "b"
                Exit Select

            Case FlashAlignment.TopRight
                flashParsed = "tr"
                Exit Select

            Case FlashAlignment.TopLeft
                flashParsed = "tl"
                Exit Select

            Case FlashAlignment.BottomLeft
                flashParsed = "bl"
                Exit Select

            Case FlashAlignment.BottomRight
                flashParsed = "br"
                Exit Select

        End Select

        Return (flashParsed)
    End Function
#End Region
End Class
