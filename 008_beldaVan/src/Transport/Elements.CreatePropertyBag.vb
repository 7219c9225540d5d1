' Builds a fresh property bag that describes an element record's fields, one entry per field, each
' with a name, a display title, a category, a description and a value type. Every entry's title,
' category and description are read from this object's Properties collection, indexed by the same
' string used as the entry name. String fields are added as PropertyRoleSpec entries with a
' trailing True argument, and Int32, Boolean and DateTime fields as plain PropertySpec entries.
' The finished bag is both written back through the ByRef parameter and returned. Any exception
' during the build is passed to RaiseError or published, and the result becomes Nothing.
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Web.HttpContext
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Type
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web

Namespace Transport
    Partial Public Class Elements
        Inherits Transport.Base
        Implements IConvertible

        ''' <summary>
        ''' Whatever bag the caller passes in is ignored and replaced, so the ByRef argument is
        ''' purely an output. On success the caller's variable and the return value refer to the
        ''' same new bag, and on failure both are Nothing. DefaultProperty falls back to
        ''' "IDElements" when omitted. DisplayProperty is stored as given, including Nothing.
        ''' Neither name is checked against the specs that are added.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Core.Support.PropertyBag
            ' A single variable is reused for every entry, but each step assigns a newly
            ' constructed spec before Add, so the bag never holds the same spec object twice.
            Dim spec As Core.Support.PropertySpec
            Try
                ' The bag is created inside the Try, so a failure at any later step still reaches
                ' the Catch, which discards the bag.
                pbBag = New Core.Support.PropertyBag
                ' The entry name and the Properties key are the same literal, and the two must
                ' stay in step when a field is renamed. If the lookup throws, or yields Nothing so
                ' that reading Title fails, control jumps to the Catch and no bag is returned.
                spec = New Core.Support.PropertySpec("IDElements", Me.Properties("IDElements").Title, GetType(Int32), Me.Properties("IDElements").Category, Me.Properties("IDElements").Description)
                ' IDElements is the only spec this method marks read-only. Every other entry keeps
                ' whatever IsReadOnly default PropertySpec gives it.
                spec.IsReadOnly = True
                ' Assigned unconditionally, so calling without a DisplayProperty leaves the bag's
                ' DisplayProperty as Nothing rather than any fallback.
                pbBag.DisplayProperty = DisplayProperty
                ' For example, CreatePropertyBag(bag) sets DefaultProperty to "IDElements", while
                ' CreatePropertyBag(bag, "ElName") sets it to "ElName". An empty string is not
                ' Nothing, so it is kept as given.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDElements"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                ' The IDElements spec is added only after its read-only flag and the bag's
                ' defaults are set. From here on, the order of the Add calls is the order of
                ' entries in pbBag.Properties.
                pbBag.Properties.Add(spec)
                ' ElOrder and TabID are plain Int32 entries with no extra flags.
                spec = New Core.Support.PropertySpec("ElOrder", Me.Properties("ElOrder").Title, GetType(Int32), Me.Properties("ElOrder").Category, Me.Properties("ElOrder").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("TabID", Me.Properties("TabID").Title, GetType(Int32), Me.Properties("TabID").Category, Me.Properties("TabID").Description)
                pbBag.Properties.Add(spec)
                ' PropertyRoleSpec is stored in a PropertySpec variable, so it must be assignable
                ' to PropertySpec. The trailing True is passed to the constructor of every
                ' PropertyRoleSpec entry in this method.
                spec = New Core.Support.PropertyRoleSpec("ElName", Me.Properties("ElName").Title, GetType(String), Me.Properties("ElName").Category, Me.Properties("ElName").Description, True)
                pbBag.Properties.Add(spec)
                ' MobileElName and AuthorizedRoles follow the same pattern: a String type,
                ' PropertyRoleSpec, and True as the last argument.
                spec = New Core.Support.PropertyRoleSpec("MobileElName", Me.Properties("MobileElName").Title, GetType(String), Me.Properties("MobileElName").Category, Me.Properties("MobileElName").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(spec)
                ' ShowMobile is the first Boolean entry. Boolean and Int32 entries never receive
                ' the extra constructor argument.
                spec = New Core.Support.PropertySpec("ShowMobile", Me.Properties("ShowMobile").Title, GetType(Boolean), Me.Properties("ShowMobile").Category, Me.Properties("ShowMobile").Description)
                pbBag.Properties.Add(spec)
                ' The two image fields, ElImgOff and ElImgOn, are adjacent String entries built
                ' the same way as the name fields.
                spec = New Core.Support.PropertyRoleSpec("ElImgOff", Me.Properties("ElImgOff").Title, GetType(String), Me.Properties("ElImgOff").Category, Me.Properties("ElImgOff").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElImgOn", Me.Properties("ElImgOn").Title, GetType(String), Me.Properties("ElImgOn").Category, Me.Properties("ElImgOn").Description, True)
                pbBag.Properties.Add(spec)
                ' PortalID and Release are Int32 entries placed between the image and column
                ' String groups.
                spec = New Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Int32), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Int32), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(spec)
                ' The ElCol Left/Right/Center text fields and the ElCSS
                ' Left/Right/Center/Header/Footer fields are consecutive String entries. The
                ' header and footer column text fields are added much later, after LastUpdated.
                spec = New Core.Support.PropertyRoleSpec("ElColLeft", Me.Properties("ElColLeft").Title, GetType(String), Me.Properties("ElColLeft").Category, Me.Properties("ElColLeft").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElColRight", Me.Properties("ElColRight").Title, GetType(String), Me.Properties("ElColRight").Category, Me.Properties("ElColRight").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElColCenter", Me.Properties("ElColCenter").Title, GetType(String), Me.Properties("ElColCenter").Category, Me.Properties("ElColCenter").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElCSSLeft", Me.Properties("ElCSSLeft").Title, GetType(String), Me.Properties("ElCSSLeft").Category, Me.Properties("ElCSSLeft").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElCSSRight", Me.Properties("ElCSSRight").Title, GetType(String), Me.Properties("ElCSSRight").Category, Me.Properties("ElCSSRight").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElCSSCenter", Me.Properties("ElCSSCenter").Title, GetType(String), Me.Properties("ElCSSCenter").Category, Me.Properties("ElCSSCenter").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElCSSHeader", Me.Properties("ElCSSHeader").Title, GetType(String), Me.Properties("ElCSSHeader").Category, Me.Properties("ElCSSHeader").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElCSSFooter", Me.Properties("ElCSSFooter").Title, GetType(String), Me.Properties("ElCSSFooter").Category, Me.Properties("ElCSSFooter").Description, True)
                pbBag.Properties.Add(spec)
                ' ElURL is the last String entry before a run of Int32 identifiers and flags.
                spec = New Core.Support.PropertyRoleSpec("ElURL", Me.Properties("ElURL").Title, GetType(String), Me.Properties("ElURL").Category, Me.Properties("ElURL").Description, True)
                pbBag.Properties.Add(spec)
                ' TitleBarID, ElType, ElItemID, RequireLogin, ReturnTo and ElStatus are each
                ' declared with GetType(Int32).
                spec = New Core.Support.PropertySpec("TitleBarID", Me.Properties("TitleBarID").Title, GetType(Int32), Me.Properties("TitleBarID").Category, Me.Properties("TitleBarID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElType", Me.Properties("ElType").Title, GetType(Int32), Me.Properties("ElType").Category, Me.Properties("ElType").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElItemID", Me.Properties("ElItemID").Title, GetType(Int32), Me.Properties("ElItemID").Category, Me.Properties("ElItemID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("RequireLogin", Me.Properties("RequireLogin").Title, GetType(Int32), Me.Properties("RequireLogin").Category, Me.Properties("RequireLogin").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ReturnTo", Me.Properties("ReturnTo").Title, GetType(Int32), Me.Properties("ReturnTo").Category, Me.Properties("ReturnTo").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElStatus", Me.Properties("ElStatus").Title, GetType(Int32), Me.Properties("ElStatus").Category, Me.Properties("ElStatus").Description)
                pbBag.Properties.Add(spec)
                ' The entry named "Title" reads Me.Properties("Title").Title, that is, the display
                ' title of the field called Title. This is easy to confuse when editing.
                spec = New Core.Support.PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(spec)
                ' Description is handled the same way: the entry name is "Description", and its
                ' description text comes from Me.Properties("Description").Description.
                spec = New Core.Support.PropertyRoleSpec("Description", Me.Properties("Description").Title, GetType(String), Me.Properties("Description").Category, Me.Properties("Description").Description, True)
                pbBag.Properties.Add(spec)
                ' TabListID, StatusBarID and MenuBarID are Int32 identifiers. PopupBarID, the
                ' matching fourth bar identifier, is added last of all.
                spec = New Core.Support.PropertySpec("TabListID", Me.Properties("TabListID").Title, GetType(Int32), Me.Properties("TabListID").Category, Me.Properties("TabListID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("StatusBarID", Me.Properties("StatusBarID").Title, GetType(Int32), Me.Properties("StatusBarID").Category, Me.Properties("StatusBarID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("MenuBarID", Me.Properties("MenuBarID").Title, GetType(Int32), Me.Properties("MenuBarID").Category, Me.Properties("MenuBarID").Description)
                pbBag.Properties.Add(spec)
                ' IsSecure and LinkInternal are Boolean. The link target identifiers that follow
                ' are Int32.
                spec = New Core.Support.PropertySpec("IsSecure", Me.Properties("IsSecure").Title, GetType(Boolean), Me.Properties("IsSecure").Category, Me.Properties("IsSecure").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("LinkInternal", Me.Properties("LinkInternal").Title, GetType(Boolean), Me.Properties("LinkInternal").Category, Me.Properties("LinkInternal").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("LinkTabID", Me.Properties("LinkTabID").Title, GetType(Int32), Me.Properties("LinkTabID").Category, Me.Properties("LinkTabID").Description)
                pbBag.Properties.Add(spec)
                ' "LinkelID" is spelled the same way in the entry name and the Properties key, so
                ' any change to the spelling must be made in both places together.
                spec = New Core.Support.PropertySpec("LinkelID", Me.Properties("LinkelID").Title, GetType(Int32), Me.Properties("LinkelID").Category, Me.Properties("LinkelID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("LinkPortalID", Me.Properties("LinkPortalID").Title, GetType(Int32), Me.Properties("LinkPortalID").Category, Me.Properties("LinkPortalID").Description)
                pbBag.Properties.Add(spec)
                ' SearchText and the Meta* text fields form the next String block, interleaved
                ' with some Int32 Meta* fields.
                spec = New Core.Support.PropertyRoleSpec("SearchText", Me.Properties("SearchText").Title, GetType(String), Me.Properties("SearchText").Category, Me.Properties("SearchText").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaDesc", Me.Properties("MetaDesc").Title, GetType(String), Me.Properties("MetaDesc").Category, Me.Properties("MetaDesc").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaKeyword", Me.Properties("MetaKeyword").Title, GetType(String), Me.Properties("MetaKeyword").Category, Me.Properties("MetaKeyword").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaAbstract", Me.Properties("MetaAbstract").Title, GetType(String), Me.Properties("MetaAbstract").Category, Me.Properties("MetaAbstract").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaAuthor", Me.Properties("MetaAuthor").Title, GetType(String), Me.Properties("MetaAuthor").Category, Me.Properties("MetaAuthor").Description, True)
                pbBag.Properties.Add(spec)
                ' MetaRevisit and MetaRobots are declared Int32 even though they sit among String
                ' meta fields. The type given here is the one the entry carries.
                spec = New Core.Support.PropertySpec("MetaRevisit", Me.Properties("MetaRevisit").Title, GetType(Int32), Me.Properties("MetaRevisit").Category, Me.Properties("MetaRevisit").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("MetaRobots", Me.Properties("MetaRobots").Title, GetType(Int32), Me.Properties("MetaRobots").Category, Me.Properties("MetaRobots").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaCopyright", Me.Properties("MetaCopyright").Title, GetType(String), Me.Properties("MetaCopyright").Category, Me.Properties("MetaCopyright").Description, True)
                pbBag.Properties.Add(spec)
                ' MetaExpire is Int32, and IsStart is the only Boolean in the meta block.
                spec = New Core.Support.PropertySpec("MetaExpire", Me.Properties("MetaExpire").Title, GetType(Int32), Me.Properties("MetaExpire").Category, Me.Properties("MetaExpire").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("IsStart", Me.Properties("IsStart").Title, GetType(Boolean), Me.Properties("IsStart").Category, Me.Properties("IsStart").Description)
                pbBag.Properties.Add(spec)
                ' MetaRefresh is Int32, and MetaLocation after it is a String role entry.
                spec = New Core.Support.PropertySpec("MetaRefresh", Me.Properties("MetaRefresh").Title, GetType(Int32), Me.Properties("MetaRefresh").Category, Me.Properties("MetaRefresh").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("MetaLocation", Me.Properties("MetaLocation").Title, GetType(String), Me.Properties("MetaLocation").Category, Me.Properties("MetaLocation").Description, True)
                pbBag.Properties.Add(spec)
                ' PageTop is Int32, while PageOnLoad and PageOnRefresh are String role entries.
                spec = New Core.Support.PropertySpec("PageTop", Me.Properties("PageTop").Title, GetType(Int32), Me.Properties("PageTop").Category, Me.Properties("PageTop").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("PageOnLoad", Me.Properties("PageOnLoad").Title, GetType(String), Me.Properties("PageOnLoad").Category, Me.Properties("PageOnLoad").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("PageOnRefresh", Me.Properties("PageOnRefresh").Title, GetType(String), Me.Properties("PageOnRefresh").Category, Me.Properties("PageOnRefresh").Description, True)
                pbBag.Properties.Add(spec)
                ' SkinsID, FacesID and PageTypeID are Int32 identifiers.
                spec = New Core.Support.PropertySpec("SkinsID", Me.Properties("SkinsID").Title, GetType(Int32), Me.Properties("SkinsID").Category, Me.Properties("SkinsID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("FacesID", Me.Properties("FacesID").Title, GetType(Int32), Me.Properties("FacesID").Category, Me.Properties("FacesID").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("PageTypeID", Me.Properties("PageTypeID").Title, GetType(Int32), Me.Properties("PageTypeID").Category, Me.Properties("PageTypeID").Description)
                pbBag.Properties.Add(spec)
                ' LastUpdated is the only DateTime entry in the bag.
                spec = New Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(spec)
                ' ElColHeader and ElColFooter complete the set of column text fields that began
                ' with Left/Right/Center earlier.
                spec = New Core.Support.PropertyRoleSpec("ElColHeader", Me.Properties("ElColHeader").Title, GetType(String), Me.Properties("ElColHeader").Category, Me.Properties("ElColHeader").Description, True)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertyRoleSpec("ElColFooter", Me.Properties("ElColFooter").Title, GetType(String), Me.Properties("ElColFooter").Category, Me.Properties("ElColFooter").Description, True)
                pbBag.Properties.Add(spec)
                ' The ElColA group has five Int32 entries in the order Left, Right, Center,
                ' Header, Footer.
                spec = New Core.Support.PropertySpec("ElColALeft", Me.Properties("ElColALeft").Title, GetType(Int32), Me.Properties("ElColALeft").Category, Me.Properties("ElColALeft").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColARight", Me.Properties("ElColARight").Title, GetType(Int32), Me.Properties("ElColARight").Category, Me.Properties("ElColARight").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColACenter", Me.Properties("ElColACenter").Title, GetType(Int32), Me.Properties("ElColACenter").Category, Me.Properties("ElColACenter").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColAHeader", Me.Properties("ElColAHeader").Title, GetType(Int32), Me.Properties("ElColAHeader").Category, Me.Properties("ElColAHeader").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColAFooter", Me.Properties("ElColAFooter").Title, GetType(Int32), Me.Properties("ElColAFooter").Category, Me.Properties("ElColAFooter").Description)
                pbBag.Properties.Add(spec)
                ' The ElColV group also has five Int32 entries, but in the order Left, Center,
                ' Right, Header, Footer. This differs from the ElColA order, so positional code
                ' must not assume the two groups line up.
                spec = New Core.Support.PropertySpec("ElColVLeft", Me.Properties("ElColVLeft").Title, GetType(Int32), Me.Properties("ElColVLeft").Category, Me.Properties("ElColVLeft").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColVCenter", Me.Properties("ElColVCenter").Title, GetType(Int32), Me.Properties("ElColVCenter").Category, Me.Properties("ElColVCenter").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColVRight", Me.Properties("ElColVRight").Title, GetType(Int32), Me.Properties("ElColVRight").Category, Me.Properties("ElColVRight").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColVHeader", Me.Properties("ElColVHeader").Title, GetType(Int32), Me.Properties("ElColVHeader").Category, Me.Properties("ElColVHeader").Description)
                pbBag.Properties.Add(spec)
                spec = New Core.Support.PropertySpec("ElColVFooter", Me.Properties("ElColVFooter").Title, GetType(Int32), Me.Properties("ElColVFooter").Category, Me.Properties("ElColVFooter").Description)
                pbBag.Properties.Add(spec)
                ' "lockFormat" starts with a lower-case letter in both the entry name and the key,
                ' so the two must stay identical.
                spec = New Core.Support.PropertySpec("lockFormat", Me.Properties("lockFormat").Title, GetType(Int32), Me.Properties("lockFormat").Category, Me.Properties("lockFormat").Description)
                pbBag.Properties.Add(spec)
                ' AutoKeyword is Int32 like the other switches near the end of the list.
                spec = New Core.Support.PropertySpec("AutoKeyword", Me.Properties("AutoKeyword").Title, GetType(Int32), Me.Properties("AutoKeyword").Category, Me.Properties("AutoKeyword").Description)
                pbBag.Properties.Add(spec)
                ' PopupBarID is the final entry. Fields appended after it leave the existing entry
                ' order unchanged.
                spec = New Core.Support.PropertySpec("PopupBarID", Me.Properties("PopupBarID").Title, GetType(Int32), Me.Properties("PopupBarID").Category, Me.Properties("PopupBarID").Description)
                pbBag.Properties.Add(spec)
            Catch e As Exception
                ' ThrowErrors decides how a failure is reported. When it is set, the exception
                ' goes to RaiseError together with this instance. Otherwise it is handed to the
                ' Exception Management Application Block and not rethrown here.
                If ThrowErrors Then
                    RaiseError(Me, e)
                Else
                    ' Publish sends the exception to the publishers configured for the Exception
                    ' Management Application Block, and execution continues to the reset below.
                    ExceptionManager.Publish(e)
                End If
                ' Reached on both branches whenever RaiseError returns rather than throws. A
                ' partially filled bag is never handed back, and the caller's ByRef variable is
                ' also cleared.
                pbBag = Nothing
            End Try

            ' Returns the same reference that was written to pbBag: a complete bag on success, or
            ' Nothing after a caught failure.
            Return pbBag
        End Function

    End Class
End Namespace
