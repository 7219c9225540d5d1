' Stand-in for System.Windows.Forms.AxHost as the AxBrileRix wrappers use it: hosts the managed stand-in of the ActiveX control.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports BrileRix.StandIn

Namespace AxBrileRix

    ''' <summary>
    ''' Base of the AxBrileRix wrappers. Being in the wrappers' own namespace, it is found before
    ''' System.Windows.Forms.AxHost. It creates the control whose class carries the wrapper's CLSID
    ''' as its Guid, shows it over its whole area and hands it out through GetOcx.
    ''' </summary>
    Public MustInherit Class AxHost
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _clsid As Guid
        Private _ocx As Object
        Private _ocxState As System.Windows.Forms.AxHost.State
        Private _aboutBox As AboutBoxDelegate

        Protected Sub New(ByVal clsid As String)
            _clsid = New Guid(clsid)
            For Each aType As Type In GetType(AxHost).Assembly.GetTypes()
                If aType.IsClass AndAlso Not aType.IsAbstract AndAlso aType.IsDefined(GetType(GuidAttribute), False) _
                        AndAlso aType.GUID = _clsid Then
                    _ocx = Activator.CreateInstance(aType)
                    Exit For
                End If
            Next
            Dim ocxControl As Control = TryCast(_ocx, Control)
            If ocxControl IsNot Nothing Then
                ocxControl.Dock = DockStyle.Fill
                Controls.Add(ocxControl)
            End If
            AttachInterfaces()
            If _ocx IsNot Nothing Then CreateSink()
        End Sub

        ''' <summary>
        ''' Kept as given; the stand-in control takes its settings from its calls, not from a
        ''' persisted state, so Nothing is accepted.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property OcxState() As System.Windows.Forms.AxHost.State
            Get
                Return _ocxState
            End Get
            Set(ByVal value As System.Windows.Forms.AxHost.State)
                _ocxState = value
            End Set
        End Property

        Protected Function GetOcx() As Object
            Return _ocx
        End Function

        Protected Function PropsValid() As Boolean
            Return _ocx IsNot Nothing
        End Function

        Protected Sub SetAboutBoxDelegate(ByVal d As AboutBoxDelegate)
            _aboutBox = d
        End Sub

        Protected Overridable Sub AttachInterfaces()
        End Sub

        Protected Overridable Sub CreateSink()
        End Sub

        Protected Overridable Sub DetachSink()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso _ocx IsNot Nothing Then
                DetachSink()
                _ocx = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Shared Function GetColorFromOleColor(ByVal color As UInteger) As Color
            Return ColorTranslator.FromOle(CInt(color))
        End Function

        Protected Shared Function GetOleColorFromColor(ByVal color As Color) As UInteger
            Return CUInt(ColorTranslator.ToOle(color))
        End Function

        Protected Shared Function GetFontFromIFont(ByVal font As Object) As Font
            Return FontDisp.ToFont(TryCast(font, stdole.IFontDisp))
        End Function

        Protected Shared Function GetIFontFromFont(ByVal font As Font) As Object
            If font Is Nothing Then Return Nothing
            Return New FontDisp(font)
        End Function

        Protected Shared Function GetPictureFromIPicture(ByVal picture As Object) As Image
            Dim aPicture As PictureDisp = TryCast(picture, PictureDisp)
            If aPicture Is Nothing Then Return Nothing
            Return aPicture.Image
        End Function

        Protected Shared Function GetIPictureFromPicture(ByVal image As Image) As Object
            If image Is Nothing Then Return Nothing
            Return New PictureDisp(image)
        End Function

        Public Delegate Sub AboutBoxDelegate()

        Public Enum ActiveXInvokeKind
            MethodInvoke
            PropertyGet
            PropertySet
        End Enum

        <AttributeUsage(AttributeTargets.Class, Inherited:=False)>
        Public NotInheritable Class ClsidAttribute
            Inherits Attribute
            Private ReadOnly _value As String
            Public Sub New(ByVal clsid As String)
                _value = clsid
            End Sub
            Public ReadOnly Property Value() As String
                Get
                    Return _value
                End Get
            End Property
        End Class

        Public Class InvalidActiveXStateException
            Inherits Exception
            Public Sub New(ByVal name As String, ByVal kind As ActiveXInvokeKind)
                MyBase.New("The control is not there for " & kind.ToString() & " of " & name & ".")
            End Sub
        End Class

        ''' <summary>
        ''' Joins a sink to the source's connection point for the given event interface.
        ''' </summary>
        Public Class ConnectionPointCookie
            Private _point As IConnectionPoint
            Private _cookie As Integer

            Public Sub New(ByVal source As Object, ByVal sink As Object, ByVal eventInterface As Type)
                Dim container As IConnectionPointContainer = TryCast(source, IConnectionPointContainer)
                If container Is Nothing Then Throw New ArgumentException("The source has no connection points.", "source")
                Dim iid As Guid = eventInterface.GUID
                container.FindConnectionPoint(iid, _point)
                If _point Is Nothing Then Throw New ArgumentException("The source has no connection point for " & eventInterface.Name & ".", "eventInterface")
                _point.Advise(sink, _cookie)
            End Sub

            Public Sub Disconnect()
                If _point IsNot Nothing Then
                    _point.Unadvise(_cookie)
                    _point = Nothing
                End If
            End Sub
        End Class

    End Class

End Namespace
