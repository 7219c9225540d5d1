Imports System.Data
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Core.Support

Namespace Transport

    ''' <summary>
    ''' A user account with its profile, contact and login state.
    ''' </summary>
    <Serializable(), XmlRoot("Users")> _
    Public Class Users
        Inherits Base

        Private _IDUsers As Integer = 0
        Private _FullName As String = ""
        Private _ScreenName As String = ""
        Private _Username As String = ""
        Private _Password As Byte() = Nothing
        Private _URL As String = ""
        Private _Location As String = ""
        Private _Occupation As String = ""
        Private _Interests As String = ""
        Private _Email As String = ""
        Private _MSNIM As String = ""
        Private _YahooIM As String = ""
        Private _ICQ As String = ""
        Private _AIM As String = ""
        Private _JoinDate As Date = #1/1/1970#
        Private _FirstPageDate As Date = #1/1/1970#
        Private _LastPageDate As Date = #1/1/1970#
        Private _LastLoginDate As Date = #1/1/1970#
        Private _Biography As String = ""
        Private _Signature As String = ""
        Private _PhotoURL As String = ""
        Private _Approved As Integer = 0
        Private _Style As String = ""
        Private _DateFormat As String = ""
        Private _TimeZone As Integer = 0
        Private _FakeEmail As String = ""
        Private _ProfileApproved As Boolean = False
        Private _PortalID As Integer = 0
        Private _LoginAttempt As Integer = 0
        Private _AttemptDate As Date = #1/1/1970#
        Private _IsAnonymous As Boolean = False
        Private _PossibleMatch As Integer = 0
        Private _pxcGUID As String = ""
        Private _PreferredContact As Integer = 0
        Private _SystemContact As Integer = 0
        Private _RememberMe As Boolean = False
        Private _ViewModules As Integer = 0
        Private _StateModule As Integer = 0
        Private _PersonateRoles As String = ""
        Private _TempGUID As String = ""
        Private _UserTypeID As Integer = 0
        Private _LanguageID As Integer = 0
        Private _FirstName As String = ""
        Private _MessageFormat As Integer = 0

        Public Overrides Sub Validate()
            _Valid = True
        End Sub

        Public Sub New()
            MyBase.New("Users")
            Validate()
        End Sub

        Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
            MyBase.New("Users")
            Me.Cache = aCache
            Validate()
        End Sub

        ''' <summary>
        ''' Assigns the fields directly, so no change events are raised.
        ''' </summary>
        Public Sub New(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As Byte(), ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer)
            MyBase.New("Users")
            _IDUsers = IDUsers
            _FullName = FullName
            _ScreenName = ScreenName
            _Username = Username
            _Password = Password
            _URL = URL
            _Location = Location
            _Occupation = Occupation
            _Interests = Interests
            _Email = Email
            _MSNIM = MSNIM
            _YahooIM = YahooIM
            _ICQ = ICQ
            _AIM = AIM
            _JoinDate = JoinDate
            _FirstPageDate = FirstPageDate
            _LastPageDate = LastPageDate
            _LastLoginDate = LastLoginDate
            _Biography = Biography
            _Signature = Signature
            _PhotoURL = PhotoURL
            _Approved = Approved
            _Style = Style
            _DateFormat = DateFormat
            _TimeZone = TimeZone
            _FakeEmail = FakeEmail
            _ProfileApproved = ProfileApproved
            _PortalID = PortalID
            _LoginAttempt = LoginAttempt
            _AttemptDate = AttemptDate
            _IsAnonymous = IsAnonymous
            _PossibleMatch = PossibleMatch
            _pxcGUID = pxcGUID
            _PreferredContact = PreferredContact
            _SystemContact = SystemContact
            _RememberMe = RememberMe
            _ViewModules = ViewModules
            _StateModule = StateModule
            _PersonateRoles = PersonateRoles
            _TempGUID = TempGUID
            _UserTypeID = UserTypeID
            _LanguageID = LanguageID
            _FirstName = FirstName
            _MessageFormat = MessageFormat
            Validate()
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType Then Return False
            Return CType(obj, Users).IDUsers = IDUsers
        End Function

        <Browsable(False), XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                Return _IDUsers
            End Get
            Set(ByVal Value As Integer)
                IDUsers = Value
            End Set
        End Property

        <XmlAttribute("IDUsers")> Public Property IDUsers() As Integer
            Get
                Return _IDUsers
            End Get
            Set(ByVal Value As Integer)
                If Value <> _IDUsers Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IDUsers", Value, _IDUsers, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IDUsers = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FullName")> Public Property FullName() As String
            Get
                Return _FullName
            End Get
            Set(ByVal Value As String)
                If Value <> _FullName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FullName", Value, _FullName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FullName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ScreenName")> Public Property ScreenName() As String
            Get
                Return _ScreenName
            End Get
            Set(ByVal Value As String)
                If Value <> _ScreenName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ScreenName", Value, _ScreenName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ScreenName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Username")> Public Property Username() As String
            Get
                Return _Username
            End Get
            Set(ByVal Value As String)
                If Value <> _Username Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Username", Value, _Username, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Username = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlElement("Password")> Public Property Password() As Byte()
            Get
                Return _Password
            End Get
            Set(ByVal Value As Byte())
                If Value IsNot _Password Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Password", Value, _Password, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Password = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("URL")> Public Property URL() As String
            Get
                Return _URL
            End Get
            Set(ByVal Value As String)
                If Value <> _URL Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "URL", Value, _URL, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _URL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Location")> Public Property Location() As String
            Get
                Return _Location
            End Get
            Set(ByVal Value As String)
                If Value <> _Location Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Location", Value, _Location, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Location = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Occupation")> Public Property Occupation() As String
            Get
                Return _Occupation
            End Get
            Set(ByVal Value As String)
                If Value <> _Occupation Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Occupation", Value, _Occupation, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Occupation = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Interests")> Public Property Interests() As String
            Get
                Return _Interests
            End Get
            Set(ByVal Value As String)
                If Value <> _Interests Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Interests", Value, _Interests, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Interests = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Email")> Public Property Email() As String
            Get
                Return _Email
            End Get
            Set(ByVal Value As String)
                If Value <> _Email Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Email", Value, _Email, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Email = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("MSNIM")> Public Property MSNIM() As String
            Get
                Return _MSNIM
            End Get
            Set(ByVal Value As String)
                If Value <> _MSNIM Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "MSNIM", Value, _MSNIM, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _MSNIM = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("YahooIM")> Public Property YahooIM() As String
            Get
                Return _YahooIM
            End Get
            Set(ByVal Value As String)
                If Value <> _YahooIM Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "YahooIM", Value, _YahooIM, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _YahooIM = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ICQ")> Public Property ICQ() As String
            Get
                Return _ICQ
            End Get
            Set(ByVal Value As String)
                If Value <> _ICQ Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ICQ", Value, _ICQ, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ICQ = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AIM")> Public Property AIM() As String
            Get
                Return _AIM
            End Get
            Set(ByVal Value As String)
                If Value <> _AIM Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AIM", Value, _AIM, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AIM = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("JoinDate")> Public Property JoinDate() As Date
            Get
                Return _JoinDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _JoinDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "JoinDate", Value, _JoinDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _JoinDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FirstPageDate")> Public Property FirstPageDate() As Date
            Get
                Return _FirstPageDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _FirstPageDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FirstPageDate", Value, _FirstPageDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FirstPageDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastPageDate")> Public Property LastPageDate() As Date
            Get
                Return _LastPageDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _LastPageDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastPageDate", Value, _LastPageDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastPageDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LastLoginDate")> Public Property LastLoginDate() As Date
            Get
                Return _LastLoginDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _LastLoginDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastLoginDate", Value, _LastLoginDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastLoginDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Biography")> Public Property Biography() As String
            Get
                Return _Biography
            End Get
            Set(ByVal Value As String)
                If Value <> _Biography Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Biography", Value, _Biography, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Biography = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Signature")> Public Property Signature() As String
            Get
                Return _Signature
            End Get
            Set(ByVal Value As String)
                If Value <> _Signature Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Signature", Value, _Signature, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Signature = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PhotoURL")> Public Property PhotoURL() As String
            Get
                Return _PhotoURL
            End Get
            Set(ByVal Value As String)
                If Value <> _PhotoURL Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PhotoURL", Value, _PhotoURL, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PhotoURL = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Approved")> Public Property Approved() As Integer
            Get
                Return _Approved
            End Get
            Set(ByVal Value As Integer)
                If Value <> _Approved Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Approved", Value, _Approved, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Approved = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Style")> Public Property Style() As String
            Get
                Return _Style
            End Get
            Set(ByVal Value As String)
                If Value <> _Style Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Style", Value, _Style, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Style = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DateFormat")> Public Property DateFormat() As String
            Get
                Return _DateFormat
            End Get
            Set(ByVal Value As String)
                If Value <> _DateFormat Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "DateFormat", Value, _DateFormat, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _DateFormat = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TimeZone")> Public Property TimeZone() As Integer
            Get
                Return _TimeZone
            End Get
            Set(ByVal Value As Integer)
                If Value <> _TimeZone Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TimeZone", Value, _TimeZone, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TimeZone = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FakeEmail")> Public Property FakeEmail() As String
            Get
                Return _FakeEmail
            End Get
            Set(ByVal Value As String)
                If Value <> _FakeEmail Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FakeEmail", Value, _FakeEmail, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FakeEmail = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ProfileApproved")> Public Property ProfileApproved() As Boolean
            Get
                Return _ProfileApproved
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _ProfileApproved Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ProfileApproved", Value, _ProfileApproved, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ProfileApproved = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PortalID")> Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LoginAttempt")> Public Property LoginAttempt() As Integer
            Get
                Return _LoginAttempt
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LoginAttempt Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LoginAttempt", Value, _LoginAttempt, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LoginAttempt = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("AttemptDate")> Public Property AttemptDate() As Date
            Get
                Return _AttemptDate
            End Get
            Set(ByVal Value As Date)
                If Value <> _AttemptDate Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AttemptDate", Value, _AttemptDate, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AttemptDate = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("IsAnonymous")> Public Property IsAnonymous() As Boolean
            Get
                Return _IsAnonymous
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _IsAnonymous Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "IsAnonymous", Value, _IsAnonymous, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _IsAnonymous = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PossibleMatch")> Public Property PossibleMatch() As Integer
            Get
                Return _PossibleMatch
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PossibleMatch Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PossibleMatch", Value, _PossibleMatch, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PossibleMatch = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("pxcGUID")> Public Property pxcGUID() As String
            Get
                Return _pxcGUID
            End Get
            Set(ByVal Value As String)
                If Value <> _pxcGUID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "pxcGUID", Value, _pxcGUID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _pxcGUID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PreferredContact")> Public Property PreferredContact() As Integer
            Get
                Return _PreferredContact
            End Get
            Set(ByVal Value As Integer)
                If Value <> _PreferredContact Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PreferredContact", Value, _PreferredContact, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PreferredContact = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("SystemContact")> Public Property SystemContact() As Integer
            Get
                Return _SystemContact
            End Get
            Set(ByVal Value As Integer)
                If Value <> _SystemContact Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "SystemContact", Value, _SystemContact, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _SystemContact = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RememberMe")> Public Property RememberMe() As Boolean
            Get
                Return _RememberMe
            End Get
            Set(ByVal Value As Boolean)
                If Value <> _RememberMe Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RememberMe", Value, _RememberMe, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RememberMe = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ViewModules")> Public Property ViewModules() As Integer
            Get
                Return _ViewModules
            End Get
            Set(ByVal Value As Integer)
                If Value <> _ViewModules Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ViewModules", Value, _ViewModules, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ViewModules = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("StateModule")> Public Property StateModule() As Integer
            Get
                Return _StateModule
            End Get
            Set(ByVal Value As Integer)
                If Value <> _StateModule Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "StateModule", Value, _StateModule, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _StateModule = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("PersonateRoles")> Public Property PersonateRoles() As String
            Get
                Return _PersonateRoles
            End Get
            Set(ByVal Value As String)
                If Value <> _PersonateRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PersonateRoles", Value, _PersonateRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PersonateRoles = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TempGUID")> Public Property TempGUID() As String
            Get
                Return _TempGUID
            End Get
            Set(ByVal Value As String)
                If Value <> _TempGUID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TempGUID", Value, _TempGUID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TempGUID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("UserTypeID")> Public Property UserTypeID() As Integer
            Get
                Return _UserTypeID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _UserTypeID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "UserTypeID", Value, _UserTypeID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _UserTypeID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("LanguageID")> Public Property LanguageID() As Integer
            Get
                Return _LanguageID
            End Get
            Set(ByVal Value As Integer)
                If Value <> _LanguageID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LanguageID", Value, _LanguageID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LanguageID = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FirstName")> Public Property FirstName() As String
            Get
                Return _FirstName
            End Get
            Set(ByVal Value As String)
                If Value <> _FirstName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "FirstName", Value, _FirstName, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _FirstName = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("MessageFormat")> Public Property MessageFormat() As Integer
            Get
                Return _MessageFormat
            End Get
            Set(ByVal Value As Integer)
                If Value <> _MessageFormat Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "MessageFormat", Value, _MessageFormat, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _MessageFormat = Value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A bag of the user row at RowIndex of the data set, one spec a column, for the user
        ''' pickers' property grids.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsUsers As DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag
            If dsUsers Is Nothing Then Return Nothing
            Dim pbBag As New PropertyBag
            pbBag.DefaultProperty = If(DefaultProperty, "IDUsers")
            pbBag.DisplayProperty = DisplayProperty
            Dim dvUsers As New DataView(dsUsers.Tables(TableIndex))
            For Each column As DataColumn In dvUsers.Table.Columns
                Dim spec As New PropertySpec(column.ColumnName, column.ColumnName, column.DataType, "Users")
                If dvUsers.Count > RowIndex Then spec.InitializeValues(dvUsers(RowIndex)(column.ColumnName))
                pbBag.Properties.Add(spec)
            Next
            Return pbBag
        End Function

    End Class

End Namespace
