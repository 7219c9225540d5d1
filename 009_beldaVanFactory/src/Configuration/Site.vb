' Maps an XmlElement that describes a site onto typed fields, and writes those fields back. Load
' reads each attribute and substitutes a default when the attribute is missing or not numeric. The
' element name becomes the ID and the inner text becomes the hub id. Both Fill overloads write the
' fields back as attributes: the parameterless one needs the element kept by Load, and the other
' can create one. Failures either raise SiteError or are published through ExceptionManager, after
' which the Boolean functions fall through and return False.
Option Strict Off
Option Explicit On 

Imports beldaVan
Imports beldaVan.Factory.Hub
Imports System.Xml
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace Configuration
Public Class Site
    Implements ICloneable

    ''' <summary>
    ''' Element bound by Load or by the two-argument Fill, and written to by both Fill overloads.
    ''' New() leaves it Nothing, so the parameterless Fill fails until an element is supplied.
    ''' </summary>
    Private _ndeSite As XmlElement
    Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
    Public Event SiteError(ByVal sender As Object, ByVal e As IEventable)
    ''' <summary>
    ''' Returns the raw _ID without the trimming that the ID property applies.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _ID
    End Function

    Public Sub New()
        MyBase.new()
        _ndeSite = Nothing
    End Sub

    ''' <summary>
    ''' The Boolean result of Load is not kept, so a failed load leaves the fields at their initial
    ''' values.
    ''' </summary>
    Public Sub New(ByVal ndeSite As XmlElement)
        MyBase.New()
        Load(ndeSite)
    End Sub

    ''' <summary>
    ''' Passing Nothing reuses the stored element, so Load() re-reads the same node. Returns False
    ''' when there is no element or when an exception is published.
    ''' </summary>
    Public Function Load(Optional ByRef ndeSite As XmlElement = Nothing) As Boolean
        Try
            If IsNothing(ndeSite) = False Then Me._ndeSite = ndeSite
            If IsNothing(Me._ndeSite) Then
                RaiseEvent SiteError(Me, New DbaseEventArgs( _
                    "Load", EventArgType.Message, EventLogEntryType.Error, _
                    "Unable to load, xml object is nothing", ""))
                Return False
            End If
            ' Takes the element name directly and bypasses the ID setter's lowercasing, so _ID
            ' equals the node name exactly as the parameterless Fill compares it.
            _ID = Me._ndeSite.Name
            If Me._ndeSite.HasAttribute("redirect") Then
                Try
                    ' CBool accepts True/False text or numeric text: for example, "1" gives True
                    ' and "0" gives False. Any other text throws, is published, and leaves
                    ' Redirect False.
                    Me._Redirect = CBool(Me._ndeSite.GetAttribute("redirect"))
                Catch ex As Exception
                    ExceptionManager.Publish(ex)

                    Err.Clear()
                    _Redirect = False
                End Try
            Else
                _Redirect = False
            End If
            ' IsNumeric guards CInt, which rounds fractions to even: for example, "12.5" becomes
            ' 12. A missing or non-numeric value gives -1, not the field initializer -2.
            If Me._ndeSite.HasAttribute("portalid") = True AndAlso IsNumeric(Me._ndeSite.GetAttribute("portalid")) = True Then
                Me._PortalID = CInt(Me._ndeSite.GetAttribute("portalid"))
            Else
                _PortalID = -1
            End If
            If Me._ndeSite.HasAttribute("port") = True AndAlso IsNumeric(Me._ndeSite.GetAttribute("port")) = True Then
                Me._Port = CInt(Me._ndeSite.GetAttribute("port"))
            Else
                _Port = 80
            End If
            If Me._ndeSite.HasAttribute("address") = True Then
                Me._Address = Me._ndeSite.GetAttribute("address")
            Else
                Me._Address = ""
            End If
            If Me._ndeSite.HasAttribute("secureaddress") = True Then
                Me._SecureAddress = Me._ndeSite.GetAttribute("secureaddress")
            Else
                Me._SecureAddress = ""
            End If
            If Me._ndeSite.HasAttribute("customaddress") = True Then
                Me._CustomAddress = Me._ndeSite.GetAttribute("customaddress")
            Else
                Me._CustomAddress = ""
            End If
            ' Load falls back to 0 here and for tabid, whereas the field initializers are 0 and
            ' -1. An unloaded Site therefore reports TabID -1.
            If Me._ndeSite.HasAttribute("elementsid") = True AndAlso IsNumeric(Me._ndeSite.GetAttribute("elementsid")) = True Then
                Me._ElementsID = CInt(Me._ndeSite.GetAttribute("elementsid"))
            Else
                _ElementsID = 0
            End If
            If Me._ndeSite.HasAttribute("tabid") = True AndAlso IsNumeric(Me._ndeSite.GetAttribute("tabid")) = True Then
                Me._TabID = CInt(Me._ndeSite.GetAttribute("tabid"))
            Else
                _TabID = 0
            End If
            ' Only numeric text is accepted, matching Fill's "1"/"0" output. A value such as
            ' "true" fails IsNumeric and yields False.
            If Me._ndeSite.HasAttribute("mobile") = True AndAlso IsNumeric(Me._ndeSite.GetAttribute("mobile")) = True Then
                Me._SupportsMobile = CBool(Me._ndeSite.GetAttribute("mobile"))
            Else
                _SupportsMobile = False
            End If
            ' Read and written back as InnerText, so the hub id is kept as plain text.
            _HubID = Me._ndeSite.InnerText
            Return True

        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try

    End Function
    ''' <summary>
    ''' Requires the element held from Load and a case-sensitive match between its name and _ID;
    ''' otherwise SiteError is raised and False is returned. Values are written without lowercasing.
    ''' </summary>
    Public Function Fill() As Boolean
        Try
            If _ndeSite Is Nothing OrElse _ndeSite.Name <> _ID Then
                RaiseEvent SiteError(Me, New DbaseEventArgs( _
                    "Load", EventArgType.Message, EventLogEntryType.Error, _
                    "Unable to fill, xml object is nothing or IDs do not match", ""))
                Return False
            End If
            ' CStr of a Boolean gives "True" or "False", which Load's CBool reads back.
            Me._ndeSite.SetAttribute("redirect", CStr(Me._Redirect))
            Me._ndeSite.SetAttribute("portalid", CStr(Me._PortalID))
            Me._ndeSite.SetAttribute("port", CStr(Me._Port))
            Me._ndeSite.SetAttribute("address", Me._Address)
            Me._ndeSite.SetAttribute("secureaddress", Me._SecureAddress)
            Me._ndeSite.SetAttribute("customaddress", Me._CustomAddress)
            Me._ndeSite.SetAttribute("elementsid", CStr(Me._ElementsID))
            Me._ndeSite.SetAttribute("tabid", CStr(Me._TabID))
            ' CInt(True) is -1 in VB, so Abs turns the flag into "1" or "0", text that passes
            ' Load's IsNumeric check.
            Me._ndeSite.SetAttribute("mobile", CStr(Math.Abs(CInt(Me._SupportsMobile))))
            ' Setting InnerText replaces every child node of the element with one text node.
            Me._ndeSite.InnerText = _HubID
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adopts the given element if there is one. When neither the caller nor this object has an
    ''' element, it creates one from xmlDoc, named after the lowercased ID. The name comparison here
    ''' ignores case. The element is handed back through ndeSite, and CreateElement does not insert
    ''' it into the document, so the caller must place it.
    ''' </summary>
    Public Function Fill(ByRef ndeSite As XmlElement, ByRef xmlDoc As XmlDocument) As Boolean
        Try
            If IsNothing(ndeSite) = False Then Me._ndeSite = ndeSite
            If IsNothing(Me._ndeSite) Then Me._ndeSite = xmlDoc.CreateElement(_ID.ToLower)
            If Me._ndeSite.Name.ToLower <> _ID.ToLower Then
                RaiseEvent SiteError(Me, New DbaseEventArgs( _
                   "Load", EventArgType.Message, EventLogEntryType.Error, _
                   "Unable to fill, IDs do not match", ""))
                Return False
            End If
            Me._ndeSite.SetAttribute("redirect", CStr(Me._Redirect))
            Me._ndeSite.SetAttribute("portalid", CStr(Me._PortalID))
            Me._ndeSite.SetAttribute("port", CStr(Me._Port))
            ' Address and SecureAddress are lowercased on this path. Load stores them as read, so
            ' their case can differ from what the other Fill writes.
            Me._ndeSite.SetAttribute("address", Me._Address.ToLower)
            Me._ndeSite.SetAttribute("secureaddress", Me._SecureAddress.ToLower)
            Me._ndeSite.SetAttribute("customaddress", Me._CustomAddress)
            Me._ndeSite.SetAttribute("elementsid", CStr(Me._ElementsID))
            Me._ndeSite.SetAttribute("tabid", CStr(Me._TabID))
            Me._ndeSite.SetAttribute("mobile", CStr(Math.Abs(CInt(Me._SupportsMobile))))
            Me._ndeSite.InnerText = _HubID
            ' Returns the bound element, including one created above, to the caller.
            ndeSite = Me._ndeSite
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Function

#Region "Vars"
    ''' <summary>
    ''' Initial values used until Load runs. _PortalID (-2) and _TabID (-1) differ from Load's
    ''' fallbacks of -1 and 0.
    ''' </summary>
    Private _Redirect As Boolean = False
    Private _PortalID As Integer = -2
    Private _Port As Integer = 80
    Private _ElementsID As Integer = 0
    Private _TabID As Integer = -1
    Private _SupportsMobile As Boolean
    Private _Address As String = ""
    Private _HubID As String = ""
    Private _SecureAddress As String = ""
    Private _CustomAddress As String = ""
    Private _ID As String = ""
#End Region

#Region "Properties"

    <System.ComponentModel.Category("Behavior")> _
    Public Property Redirect() As Boolean
        Get
            Return _Redirect
        End Get
        Set(ByVal Value As Boolean)
            _Redirect = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property Port() As Integer
        Get
            Return _Port
        End Get
        Set(ByVal Value As Integer)
            _Port = Value

        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property ElementsID() As Integer
        Get
            Return _ElementsID
        End Get
        Set(ByVal Value As Integer)
            _ElementsID = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property TabID() As Integer
        Get
            Return _TabID
        End Get
        Set(ByVal Value As Integer)
            _TabID = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property SupportsMobile() As Boolean
        Get
            Return _SupportsMobile
        End Get
        Set(ByVal Value As Boolean)
            _SupportsMobile = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property Address() As String
        Get
            ' The getters trim, but the fields keep any whitespace, and both Fill overloads write
            ' the untrimmed fields.
            Return _Address.Trim
        End Get
        Set(ByVal Value As String)
            ' Lowercased on set, as is SecureAddress. CustomAddress and HubID keep their case.
            _Address = Value.ToLower
        End Set
    End Property

    <System.ComponentModel.Category("Configurations")> _
    Public Property HubID() As String
        Get
            Return _HubID.Trim
        End Get
        Set(ByVal Value As String)
            _HubID = Value
        End Set
    End Property
    <System.ComponentModel.Category("Configurations")> _
    Public Property SecureAddress() As String
        Get
            Return _SecureAddress.Trim
        End Get
        Set(ByVal Value As String)
            _SecureAddress = Value.ToLower
        End Set
    End Property
    <System.ComponentModel.Category("Configurations")> _
    Public Property CustomAddress() As String
        Get
            Return _CustomAddress.Trim
        End Get
        Set(ByVal Value As String)
            _CustomAddress = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property ID() As String
        Get
            Return _ID.Trim
        End Get
        Set(ByVal Value As String)
            ' Lowercases the value and replaces "/" with "_": for example, "Shop/EU" becomes
            ' "shop_eu". This keeps the ID usable as the element name that Fill creates.
            _ID = Value.ToLower.Replace("/", "_")
        End Set
    End Property

#End Region

#Region "Interfaces"

    ''' <summary>
    ''' Copies values through the properties, so they are trimmed by the getters and normalised
    ''' again by the setters. The XML element is not copied, so the clone's parameterless Fill fails
    ''' until an element is supplied. Returns Nothing if an exception is published.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Try
            Dim ns As New Site
            ns.Address = Address
            ns.CustomAddress = CustomAddress
            ns.ElementsID = ElementsID
            ns.HubID = HubID
            ns.ID = ID
            ns.Port = Port
            ns.PortalID = PortalID
            ns.Redirect = Redirect
            ns.SecureAddress = SecureAddress
            ns.TabID = TabID
            ns.SupportsMobile = SupportsMobile
            Return ns
        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try

    End Function
#End Region

End Class
End Namespace
