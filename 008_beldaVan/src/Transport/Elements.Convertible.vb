' Builds the descriptive metadata and type conversions for an element record whose columns range
' from layout and CSS settings to page meta tags and linked identifiers. LoadProperties registers
' a PropertyDefinition under each column name. CreatePreviewBag later reads each definition's
' Title, Category and Description by that same key to assemble a fresh PropertyBag of specs, so
' the two lists must stay in step and LoadProperties must have run first. The bag is handed back
' both through the ByRef argument and as the return value, and a failure leaves Nothing in both.
' The IConvertible members reduce the record to its IDElements value, except ToDateTime, which
' yields the _LastUpdated field, and ToBoolean, which tests whether the ID is positive.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Transport
    Partial Public Class Elements
        Inherits Base
        Implements IConvertible

#Region "Members"
#End Region

#Region "Properties (No UI)"
        ''' <summary>
        ''' Every call builds a brand-new bag, whatever the caller passed in pbBag, and the ByRef
        ''' argument and the return value then point at the same object. With all optional arguments
        ''' omitted, the result is a read-only bag whose default property is IDElements and whose
        ''' display property is Nothing.
        ''' </summary>
        Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            Try
                ' Replacing the argument here means a bag the caller already held is dropped, not
                ' extended; a caller that needs the old bag must keep its own reference to it.
                pbBag = New beldaVan.Core.Support.PropertyBag
                ' One variable is reused for every column, but each New creates a separate spec
                ' before it is added, so the bag never holds the same spec object twice.
                Dim pspec As beldaVan.Core.Support.PropertySpec
                ' System Column(s)
                pspec = New beldaVan.Core.Support.PropertySpec("IDElements", Properties("IDElements").Title, GetType(Integer), Properties("IDElements").Category, Properties.Item("IDElements").Description)
                ' Only the key column is flagged read-only on the spec itself, so it stays locked
                ' even when the caller passes IsReadOnly False for the bag as a whole.
                pspec.IsReadOnly = True
                ' Stored exactly as given, so an omitted DisplayProperty leaves the bag's display
                ' property as Nothing, with no fallback like the one used for DefaultProperty
                ' below.
                pbBag.DisplayProperty = DisplayProperty
                ' Falls back to the key column: a call with DefaultProperty Nothing gets
                ' "IDElements", while a call with "ElName" gets "ElName". The name passed in is
                ' not checked against the specs added here.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDElements"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Specs are added in the same order in which LoadProperties registers the
                ' definitions, so the key column comes first and PopupBarID last; this is also the
                ' order of the bag's Properties collection.
                pbBag.Properties.Add(pspec)
                ' ElOrder
                pspec = New beldaVan.Core.Support.PropertySpec("ElOrder", Properties("ElOrder").Title, GetType(Integer), Properties("ElOrder").Category, Properties.Item("ElOrder").Description)
                ' Integer, Boolean and Date columns use a plain PropertySpec with five arguments;
                ' string columns, starting with ElName below, use PropertyRoleSpec with an extra
                ' True argument.
                pbBag.Properties.Add(pspec)
                ' TabID
                pspec = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties.Item("TabID").Description)
                ' Each spec takes its Title, Category and Description from the definition stored
                ' under the same key, and any exception raised by such a lookup lands in the Catch
                ' below, so the method then returns Nothing.
                pbBag.Properties.Add(pspec)
                ' ElName
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElName", Properties("ElName").Title, GetType(String), Properties("ElName").Category, Properties.Item("ElName").Description, True)
                ' Every String column in this method follows this PropertyRoleSpec form, so a new
                ' string column should be added the same way to match its neighbours.
                pbBag.Properties.Add(pspec)
                ' MobileElName
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MobileElName", Properties("MobileElName").Title, GetType(String), Properties("MobileElName").Category, Properties.Item("MobileElName").Description, True)
                pbBag.Properties.Add(pspec)
                ' AuthorizedRoles
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties.Item("AuthorizedRoles").Description, True)
                ' AuthorizedRoles is described to the bag as a single String value, not as a
                ' collection.
                pbBag.Properties.Add(pspec)
                ' ShowMobile
                pspec = New beldaVan.Core.Support.PropertySpec("ShowMobile", Properties("ShowMobile").Title, GetType(Boolean), Properties("ShowMobile").Category, Properties.Item("ShowMobile").Description)
                ' ShowMobile is one of four Boolean-typed specs, alongside IsSecure, LinkInternal
                ' and IsStart; the other non-string columns are Integer, except LastUpdated.
                pbBag.Properties.Add(pspec)
                ' ElImgOff
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElImgOff", Properties("ElImgOff").Title, GetType(String), Properties("ElImgOff").Category, Properties.Item("ElImgOff").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElImgOn
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElImgOn", Properties("ElImgOn").Title, GetType(String), Properties("ElImgOn").Category, Properties.Item("ElImgOn").Description, True)
                pbBag.Properties.Add(pspec)
                ' PortalID
                pspec = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties.Item("PortalID").Description)
                pbBag.Properties.Add(pspec)
                ' Release
                pspec = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties.Item("Release").Description)
                pbBag.Properties.Add(pspec)
                ' ElColLeft
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElColLeft", Properties("ElColLeft").Title, GetType(String), Properties("ElColLeft").Category, Properties.Item("ElColLeft").Description, True)
                ' ElColLeft, ElColRight and ElColCenter are String-typed, whereas the ElColA* and
                ' ElColV* specs further down are Integer-typed even though their names share the
                ' ElCol prefix.
                pbBag.Properties.Add(pspec)
                ' ElColRight
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElColRight", Properties("ElColRight").Title, GetType(String), Properties("ElColRight").Category, Properties.Item("ElColRight").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElColCenter
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElColCenter", Properties("ElColCenter").Title, GetType(String), Properties("ElColCenter").Category, Properties.Item("ElColCenter").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElCSSLeft
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElCSSLeft", Properties("ElCSSLeft").Title, GetType(String), Properties("ElCSSLeft").Category, Properties.Item("ElCSSLeft").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElCSSRight
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElCSSRight", Properties("ElCSSRight").Title, GetType(String), Properties("ElCSSRight").Category, Properties.Item("ElCSSRight").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElCSSCenter
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElCSSCenter", Properties("ElCSSCenter").Title, GetType(String), Properties("ElCSSCenter").Category, Properties.Item("ElCSSCenter").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElCSSHeader
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElCSSHeader", Properties("ElCSSHeader").Title, GetType(String), Properties("ElCSSHeader").Category, Properties.Item("ElCSSHeader").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElCSSFooter
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElCSSFooter", Properties("ElCSSFooter").Title, GetType(String), Properties("ElCSSFooter").Category, Properties.Item("ElCSSFooter").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElURL
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElURL", Properties("ElURL").Title, GetType(String), Properties("ElURL").Category, Properties.Item("ElURL").Description, True)
                pbBag.Properties.Add(pspec)
                ' TitleBarID
                pspec = New beldaVan.Core.Support.PropertySpec("TitleBarID", Properties("TitleBarID").Title, GetType(Integer), Properties("TitleBarID").Category, Properties.Item("TitleBarID").Description)
                pbBag.Properties.Add(pspec)
                ' ElType
                pspec = New beldaVan.Core.Support.PropertySpec("ElType", Properties("ElType").Title, GetType(Integer), Properties("ElType").Category, Properties.Item("ElType").Description)
                pbBag.Properties.Add(pspec)
                ' ElItemID
                pspec = New beldaVan.Core.Support.PropertySpec("ElItemID", Properties("ElItemID").Title, GetType(Integer), Properties("ElItemID").Category, Properties.Item("ElItemID").Description)
                pbBag.Properties.Add(pspec)
                ' RequireLogin
                pspec = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties.Item("RequireLogin").Description)
                ' RequireLogin is typed Integer rather than Boolean like IsSecure, so the bag
                ' presents it as a number.
                pbBag.Properties.Add(pspec)
                ' ReturnTo
                pspec = New beldaVan.Core.Support.PropertySpec("ReturnTo", Properties("ReturnTo").Title, GetType(Integer), Properties("ReturnTo").Category, Properties.Item("ReturnTo").Description)
                pbBag.Properties.Add(pspec)
                ' ElStatus
                pspec = New beldaVan.Core.Support.PropertySpec("ElStatus", Properties("ElStatus").Title, GetType(Integer), Properties("ElStatus").Category, Properties.Item("ElStatus").Description)
                pbBag.Properties.Add(pspec)
                ' Title
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties.Item("Title").Description, True)
                pbBag.Properties.Add(pspec)
                ' Description
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("Description", Properties("Description").Title, GetType(String), Properties("Description").Category, Properties.Item("Description").Description, True)
                pbBag.Properties.Add(pspec)
                ' TabListID
                pspec = New beldaVan.Core.Support.PropertySpec("TabListID", Properties("TabListID").Title, GetType(Integer), Properties("TabListID").Category, Properties.Item("TabListID").Description)
                pbBag.Properties.Add(pspec)
                ' StatusBarID
                pspec = New beldaVan.Core.Support.PropertySpec("StatusBarID", Properties("StatusBarID").Title, GetType(Integer), Properties("StatusBarID").Category, Properties.Item("StatusBarID").Description)
                pbBag.Properties.Add(pspec)
                ' MenuBarID
                pspec = New beldaVan.Core.Support.PropertySpec("MenuBarID", Properties("MenuBarID").Title, GetType(Integer), Properties("MenuBarID").Category, Properties.Item("MenuBarID").Description)
                pbBag.Properties.Add(pspec)
                ' IsSecure
                pspec = New beldaVan.Core.Support.PropertySpec("IsSecure", Properties("IsSecure").Title, GetType(Boolean), Properties("IsSecure").Category, Properties.Item("IsSecure").Description)
                pbBag.Properties.Add(pspec)
                ' LinkInternal
                pspec = New beldaVan.Core.Support.PropertySpec("LinkInternal", Properties("LinkInternal").Title, GetType(Boolean), Properties("LinkInternal").Category, Properties.Item("LinkInternal").Description)
                pbBag.Properties.Add(pspec)
                ' LinkTabID
                pspec = New beldaVan.Core.Support.PropertySpec("LinkTabID", Properties("LinkTabID").Title, GetType(Integer), Properties("LinkTabID").Category, Properties.Item("LinkTabID").Description)
                pbBag.Properties.Add(pspec)
                ' LinkelID
                pspec = New beldaVan.Core.Support.PropertySpec("LinkelID", Properties("LinkelID").Title, GetType(Integer), Properties("LinkelID").Category, Properties.Item("LinkelID").Description)
                ' The key keeps the lowercase e exactly as LoadProperties registers it; Title,
                ' Category and Description are fetched by this spelling.
                pbBag.Properties.Add(pspec)
                ' LinkPortalID
                pspec = New beldaVan.Core.Support.PropertySpec("LinkPortalID", Properties("LinkPortalID").Title, GetType(Integer), Properties("LinkPortalID").Category, Properties.Item("LinkPortalID").Description)
                pbBag.Properties.Add(pspec)
                ' SearchText
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("SearchText", Properties("SearchText").Title, GetType(String), Properties("SearchText").Category, Properties.Item("SearchText").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaDesc
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaDesc", Properties("MetaDesc").Title, GetType(String), Properties("MetaDesc").Category, Properties.Item("MetaDesc").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaKeyword
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaKeyword", Properties("MetaKeyword").Title, GetType(String), Properties("MetaKeyword").Category, Properties.Item("MetaKeyword").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaAbstract
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaAbstract", Properties("MetaAbstract").Title, GetType(String), Properties("MetaAbstract").Category, Properties.Item("MetaAbstract").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaAuthor
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaAuthor", Properties("MetaAuthor").Title, GetType(String), Properties("MetaAuthor").Category, Properties.Item("MetaAuthor").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaRevisit
                pspec = New beldaVan.Core.Support.PropertySpec("MetaRevisit", Properties("MetaRevisit").Title, GetType(Integer), Properties("MetaRevisit").Category, Properties.Item("MetaRevisit").Description)
                ' MetaRevisit, MetaRobots, MetaExpire and MetaRefresh are Integer-typed, whereas
                ' the other Meta* columns are String-typed and use PropertyRoleSpec.
                pbBag.Properties.Add(pspec)
                ' MetaRobots
                pspec = New beldaVan.Core.Support.PropertySpec("MetaRobots", Properties("MetaRobots").Title, GetType(Integer), Properties("MetaRobots").Category, Properties.Item("MetaRobots").Description)
                pbBag.Properties.Add(pspec)
                ' MetaCopyright
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaCopyright", Properties("MetaCopyright").Title, GetType(String), Properties("MetaCopyright").Category, Properties.Item("MetaCopyright").Description, True)
                pbBag.Properties.Add(pspec)
                ' MetaExpire
                pspec = New beldaVan.Core.Support.PropertySpec("MetaExpire", Properties("MetaExpire").Title, GetType(Integer), Properties("MetaExpire").Category, Properties.Item("MetaExpire").Description)
                pbBag.Properties.Add(pspec)
                ' IsStart
                pspec = New beldaVan.Core.Support.PropertySpec("IsStart", Properties("IsStart").Title, GetType(Boolean), Properties("IsStart").Category, Properties.Item("IsStart").Description)
                ' IsStart is the last of the four Boolean specs in the bag.
                pbBag.Properties.Add(pspec)
                ' MetaRefresh
                pspec = New beldaVan.Core.Support.PropertySpec("MetaRefresh", Properties("MetaRefresh").Title, GetType(Integer), Properties("MetaRefresh").Category, Properties.Item("MetaRefresh").Description)
                pbBag.Properties.Add(pspec)
                ' MetaLocation
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("MetaLocation", Properties("MetaLocation").Title, GetType(String), Properties("MetaLocation").Category, Properties.Item("MetaLocation").Description, True)
                pbBag.Properties.Add(pspec)
                ' PageTop
                pspec = New beldaVan.Core.Support.PropertySpec("PageTop", Properties("PageTop").Title, GetType(Integer), Properties("PageTop").Category, Properties.Item("PageTop").Description)
                pbBag.Properties.Add(pspec)
                ' PageOnLoad
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("PageOnLoad", Properties("PageOnLoad").Title, GetType(String), Properties("PageOnLoad").Category, Properties.Item("PageOnLoad").Description, True)
                pbBag.Properties.Add(pspec)
                ' PageOnRefresh
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("PageOnRefresh", Properties("PageOnRefresh").Title, GetType(String), Properties("PageOnRefresh").Category, Properties.Item("PageOnRefresh").Description, True)
                pbBag.Properties.Add(pspec)
                ' SkinsID
                pspec = New beldaVan.Core.Support.PropertySpec("SkinsID", Properties("SkinsID").Title, GetType(Integer), Properties("SkinsID").Category, Properties.Item("SkinsID").Description)
                pbBag.Properties.Add(pspec)
                ' FacesID
                pspec = New beldaVan.Core.Support.PropertySpec("FacesID", Properties("FacesID").Title, GetType(Integer), Properties("FacesID").Category, Properties.Item("FacesID").Description)
                pbBag.Properties.Add(pspec)
                ' PageTypeID
                pspec = New beldaVan.Core.Support.PropertySpec("PageTypeID", Properties("PageTypeID").Title, GetType(Integer), Properties("PageTypeID").Category, Properties.Item("PageTypeID").Description)
                pbBag.Properties.Add(pspec)
                ' LastUpdated
                pspec = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(Date), Properties("LastUpdated").Category, Properties.Item("LastUpdated").Description)
                ' LastUpdated is the only Date-typed spec; ToDateTime below returns the
                ' _LastUpdated field.
                pbBag.Properties.Add(pspec)
                ' ElColHeader
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElColHeader", Properties("ElColHeader").Title, GetType(String), Properties("ElColHeader").Category, Properties.Item("ElColHeader").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElColFooter
                pspec = New beldaVan.Core.Support.PropertyRoleSpec("ElColFooter", Properties("ElColFooter").Title, GetType(String), Properties("ElColFooter").Category, Properties.Item("ElColFooter").Description, True)
                pbBag.Properties.Add(pspec)
                ' ElColALeft
                pspec = New beldaVan.Core.Support.PropertySpec("ElColALeft", Properties("ElColALeft").Title, GetType(Integer), Properties("ElColALeft").Category, Properties.Item("ElColALeft").Description)
                ' ElColALeft opens a run of ten Integer specs for ElColA* and ElColV*. The V group
                ' is added as Left, Center, Right, Header, Footer, unlike the A group's Left,
                ' Right, Center, Header, Footer, and the bag keeps that order.
                pbBag.Properties.Add(pspec)
                ' ElColARight
                pspec = New beldaVan.Core.Support.PropertySpec("ElColARight", Properties("ElColARight").Title, GetType(Integer), Properties("ElColARight").Category, Properties.Item("ElColARight").Description)
                pbBag.Properties.Add(pspec)
                ' ElColACenter
                pspec = New beldaVan.Core.Support.PropertySpec("ElColACenter", Properties("ElColACenter").Title, GetType(Integer), Properties("ElColACenter").Category, Properties.Item("ElColACenter").Description)
                pbBag.Properties.Add(pspec)
                ' ElColAHeader
                pspec = New beldaVan.Core.Support.PropertySpec("ElColAHeader", Properties("ElColAHeader").Title, GetType(Integer), Properties("ElColAHeader").Category, Properties.Item("ElColAHeader").Description)
                pbBag.Properties.Add(pspec)
                ' ElColAFooter
                pspec = New beldaVan.Core.Support.PropertySpec("ElColAFooter", Properties("ElColAFooter").Title, GetType(Integer), Properties("ElColAFooter").Category, Properties.Item("ElColAFooter").Description)
                pbBag.Properties.Add(pspec)
                ' ElColVLeft
                pspec = New beldaVan.Core.Support.PropertySpec("ElColVLeft", Properties("ElColVLeft").Title, GetType(Integer), Properties("ElColVLeft").Category, Properties.Item("ElColVLeft").Description)
                pbBag.Properties.Add(pspec)
                ' ElColVCenter
                pspec = New beldaVan.Core.Support.PropertySpec("ElColVCenter", Properties("ElColVCenter").Title, GetType(Integer), Properties("ElColVCenter").Category, Properties.Item("ElColVCenter").Description)
                pbBag.Properties.Add(pspec)
                ' ElColVRight
                pspec = New beldaVan.Core.Support.PropertySpec("ElColVRight", Properties("ElColVRight").Title, GetType(Integer), Properties("ElColVRight").Category, Properties.Item("ElColVRight").Description)
                pbBag.Properties.Add(pspec)
                ' ElColVHeader
                pspec = New beldaVan.Core.Support.PropertySpec("ElColVHeader", Properties("ElColVHeader").Title, GetType(Integer), Properties("ElColVHeader").Category, Properties.Item("ElColVHeader").Description)
                pbBag.Properties.Add(pspec)
                ' ElColVFooter
                pspec = New beldaVan.Core.Support.PropertySpec("ElColVFooter", Properties("ElColVFooter").Title, GetType(Integer), Properties("ElColVFooter").Category, Properties.Item("ElColVFooter").Description)
                pbBag.Properties.Add(pspec)
                ' lockFormat
                pspec = New beldaVan.Core.Support.PropertySpec("lockFormat", Properties("lockFormat").Title, GetType(Integer), Properties("lockFormat").Category, Properties.Item("lockFormat").Description)
                ' The key starts with a lowercase l, matching its registration in LoadProperties.
                pbBag.Properties.Add(pspec)
                ' AutoKeyword
                pspec = New beldaVan.Core.Support.PropertySpec("AutoKeyword", Properties("AutoKeyword").Title, GetType(Integer), Properties("AutoKeyword").Category, Properties.Item("AutoKeyword").Description)
                pbBag.Properties.Add(pspec)
                ' PopupBarID
                pspec = New beldaVan.Core.Support.PropertySpec("PopupBarID", Properties("PopupBarID").Title, GetType(Integer), Properties("PopupBarID").Category, Properties.Item("PopupBarID").Description)
                ' PopupBarID is the last spec. A new column belongs here and in LoadProperties
                ' under an identical key, or its Title, Category and Description lookups have no
                ' registered definition to read from.
                pbBag.Properties.Add(pspec)

                ' The bag-level flag is set only after every spec is in place; if any earlier step
                ' throws, this line is skipped and the Catch discards the bag anyway.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                ' ThrowErrors picks the reporting path. If it is set, the exception is passed to
                ' RaiseError together with this instance; otherwise it is published through the
                ' Exception Management Application Block and nothing is rethrown here.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Clearing the ByRef argument keeps a partly filled bag from reaching the caller;
                ' once the Catch completes, both the caller's variable and the return value are
                ' Nothing, so callers must test for Nothing.
                pbBag = Nothing
            End Try
            ' On success, this is the same object that was written to pbBag.
            Return pbBag
        End Function
#End Region

#Region "Custom Properties"

        ''' <summary>
        ''' Registers one PropertyDefinition per column, keyed and named by the column name. All 70
        ''' keys here match the 70 specs that CreatePreviewBag builds, in the same order. As an
        ''' override of Base, it is where this class supplies its column list to the Properties
        ''' collection.
        ''' </summary>
        Protected Overrides Sub LoadProperties()
            ' Each definition is created from its name alone, so the Title, Category and
            ' Description that CreatePreviewBag reads come from PropertyDefinition given just that
            ' name.
            Properties.Add("IDElements", New beldaVan.Core.Support.PropertyDefinition("IDElements"))
            Properties.Add("ElOrder", New beldaVan.Core.Support.PropertyDefinition("ElOrder"))
            Properties.Add("TabID", New beldaVan.Core.Support.PropertyDefinition("TabID"))
            Properties.Add("ElName", New beldaVan.Core.Support.PropertyDefinition("ElName"))
            Properties.Add("MobileElName", New beldaVan.Core.Support.PropertyDefinition("MobileElName"))
            Properties.Add("AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition("AuthorizedRoles"))
            Properties.Add("ShowMobile", New beldaVan.Core.Support.PropertyDefinition("ShowMobile"))
            Properties.Add("ElImgOff", New beldaVan.Core.Support.PropertyDefinition("ElImgOff"))
            Properties.Add("ElImgOn", New beldaVan.Core.Support.PropertyDefinition("ElImgOn"))
            Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
            Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
            Properties.Add("ElColLeft", New beldaVan.Core.Support.PropertyDefinition("ElColLeft"))
            Properties.Add("ElColRight", New beldaVan.Core.Support.PropertyDefinition("ElColRight"))
            Properties.Add("ElColCenter", New beldaVan.Core.Support.PropertyDefinition("ElColCenter"))
            Properties.Add("ElCSSLeft", New beldaVan.Core.Support.PropertyDefinition("ElCSSLeft"))
            Properties.Add("ElCSSRight", New beldaVan.Core.Support.PropertyDefinition("ElCSSRight"))
            Properties.Add("ElCSSCenter", New beldaVan.Core.Support.PropertyDefinition("ElCSSCenter"))
            Properties.Add("ElCSSHeader", New beldaVan.Core.Support.PropertyDefinition("ElCSSHeader"))
            Properties.Add("ElCSSFooter", New beldaVan.Core.Support.PropertyDefinition("ElCSSFooter"))
            Properties.Add("ElURL", New beldaVan.Core.Support.PropertyDefinition("ElURL"))
            Properties.Add("TitleBarID", New beldaVan.Core.Support.PropertyDefinition("TitleBarID"))
            Properties.Add("ElType", New beldaVan.Core.Support.PropertyDefinition("ElType"))
            Properties.Add("ElItemID", New beldaVan.Core.Support.PropertyDefinition("ElItemID"))
            Properties.Add("RequireLogin", New beldaVan.Core.Support.PropertyDefinition("RequireLogin"))
            Properties.Add("ReturnTo", New beldaVan.Core.Support.PropertyDefinition("ReturnTo"))
            Properties.Add("ElStatus", New beldaVan.Core.Support.PropertyDefinition("ElStatus"))
            Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
            Properties.Add("Description", New beldaVan.Core.Support.PropertyDefinition("Description"))
            Properties.Add("TabListID", New beldaVan.Core.Support.PropertyDefinition("TabListID"))
            Properties.Add("StatusBarID", New beldaVan.Core.Support.PropertyDefinition("StatusBarID"))
            Properties.Add("MenuBarID", New beldaVan.Core.Support.PropertyDefinition("MenuBarID"))
            Properties.Add("IsSecure", New beldaVan.Core.Support.PropertyDefinition("IsSecure"))
            Properties.Add("LinkInternal", New beldaVan.Core.Support.PropertyDefinition("LinkInternal"))
            Properties.Add("LinkTabID", New beldaVan.Core.Support.PropertyDefinition("LinkTabID"))
            ' LinkelID is registered with a lowercase e; CreatePreviewBag looks it up with the
            ' identical spelling.
            Properties.Add("LinkelID", New beldaVan.Core.Support.PropertyDefinition("LinkelID"))
            Properties.Add("LinkPortalID", New beldaVan.Core.Support.PropertyDefinition("LinkPortalID"))
            Properties.Add("SearchText", New beldaVan.Core.Support.PropertyDefinition("SearchText"))
            Properties.Add("MetaDesc", New beldaVan.Core.Support.PropertyDefinition("MetaDesc"))
            Properties.Add("MetaKeyword", New beldaVan.Core.Support.PropertyDefinition("MetaKeyword"))
            Properties.Add("MetaAbstract", New beldaVan.Core.Support.PropertyDefinition("MetaAbstract"))
            Properties.Add("MetaAuthor", New beldaVan.Core.Support.PropertyDefinition("MetaAuthor"))
            Properties.Add("MetaRevisit", New beldaVan.Core.Support.PropertyDefinition("MetaRevisit"))
            Properties.Add("MetaRobots", New beldaVan.Core.Support.PropertyDefinition("MetaRobots"))
            Properties.Add("MetaCopyright", New beldaVan.Core.Support.PropertyDefinition("MetaCopyright"))
            Properties.Add("MetaExpire", New beldaVan.Core.Support.PropertyDefinition("MetaExpire"))
            Properties.Add("IsStart", New beldaVan.Core.Support.PropertyDefinition("IsStart"))
            Properties.Add("MetaRefresh", New beldaVan.Core.Support.PropertyDefinition("MetaRefresh"))
            Properties.Add("MetaLocation", New beldaVan.Core.Support.PropertyDefinition("MetaLocation"))
            Properties.Add("PageTop", New beldaVan.Core.Support.PropertyDefinition("PageTop"))
            Properties.Add("PageOnLoad", New beldaVan.Core.Support.PropertyDefinition("PageOnLoad"))
            Properties.Add("PageOnRefresh", New beldaVan.Core.Support.PropertyDefinition("PageOnRefresh"))
            Properties.Add("SkinsID", New beldaVan.Core.Support.PropertyDefinition("SkinsID"))
            Properties.Add("FacesID", New beldaVan.Core.Support.PropertyDefinition("FacesID"))
            Properties.Add("PageTypeID", New beldaVan.Core.Support.PropertyDefinition("PageTypeID"))
            Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
            Properties.Add("ElColHeader", New beldaVan.Core.Support.PropertyDefinition("ElColHeader"))
            Properties.Add("ElColFooter", New beldaVan.Core.Support.PropertyDefinition("ElColFooter"))
            Properties.Add("ElColALeft", New beldaVan.Core.Support.PropertyDefinition("ElColALeft"))
            Properties.Add("ElColARight", New beldaVan.Core.Support.PropertyDefinition("ElColARight"))
            Properties.Add("ElColACenter", New beldaVan.Core.Support.PropertyDefinition("ElColACenter"))
            Properties.Add("ElColAHeader", New beldaVan.Core.Support.PropertyDefinition("ElColAHeader"))
            Properties.Add("ElColAFooter", New beldaVan.Core.Support.PropertyDefinition("ElColAFooter"))
            Properties.Add("ElColVLeft", New beldaVan.Core.Support.PropertyDefinition("ElColVLeft"))
            Properties.Add("ElColVCenter", New beldaVan.Core.Support.PropertyDefinition("ElColVCenter"))
            Properties.Add("ElColVRight", New beldaVan.Core.Support.PropertyDefinition("ElColVRight"))
            Properties.Add("ElColVHeader", New beldaVan.Core.Support.PropertyDefinition("ElColVHeader"))
            Properties.Add("ElColVFooter", New beldaVan.Core.Support.PropertyDefinition("ElColVFooter"))
            ' The lowercase lockFormat key must match the spelling used in CreatePreviewBag.
            Properties.Add("lockFormat", New beldaVan.Core.Support.PropertyDefinition("lockFormat"))
            Properties.Add("AutoKeyword", New beldaVan.Core.Support.PropertyDefinition("AutoKeyword"))
            ' This is the last registration; adding a column means adding a matching entry here
            ' and a spec in CreatePreviewBag.
            Properties.Add("PopupBarID", New beldaVan.Core.Support.PropertyDefinition("PopupBarID"))
        End Sub

#Region "IConvertable Methods"

        ''' <summary>
        ''' Reports Object rather than a primitive code, because the record is not one of the
        ''' built-in types; the conversions below give it numeric and text values. For example,
        ''' Convert.ToInt32 on an element whose ID is 42 returns 42 through ToInt32.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Object
        End Function

        ''' <summary>
        ''' Only a positive ID gives True: 7 gives True, while 0 and -3 both give False. The
        ''' provider is ignored here and in every conversion below.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDElements > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte throws OverflowException for IDs outside 0 to 255, so an ID of 300 or -1
        ''' fails here rather than wrapping.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_IDElements)
        End Function

        ''' <summary>
        ''' Convert.ToChar treats the ID as a UTF-16 code unit, so 65 gives 'A'; negative IDs and
        ''' IDs above 65535 throw OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_IDElements)
        End Function

        ''' <summary>
        ''' This is the one conversion that does not come from the ID. It returns the _LastUpdated
        ''' field unchanged, so Convert.ToDateTime on an element gives its last-updated value.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return _LastUpdated
        End Function

        ''' <summary>
        ''' Decimal holds any Int32 exactly, so an ID of 42 becomes 42D with no rounding.
        ''' </summary>
        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_IDElements)
        End Function

        ''' <summary>
        ''' Double also represents every 32-bit integer exactly, so no precision is lost here.
        ''' </summary>
        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_IDElements)
        End Function

        ''' <summary>
        ''' Int16 covers -32768 to 32767, so an ID of 40000 throws OverflowException.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_IDElements)
        End Function

        ''' <summary>
        ''' The ID is returned as stored, with no Convert call in between. Convert.ToInt32(element)
        ''' and Convert.ChangeType(element, GetType(Integer)) both take this path.
        ''' </summary>
        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDElements
        End Function

        ''' <summary>
        ''' Widens the ID to Long.
        ''' </summary>
        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_IDElements)
        End Function

        ''' <summary>
        ''' SByte covers -128 to 127, so an ID of 200 throws OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_IDElements)
        End Function

        ''' <summary>
        ''' Single keeps 24 bits of precision, so IDs above 16,777,216 can round: 16,777,217 becomes
        ''' 16,777,216.
        ''' </summary>
        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_IDElements)
        End Function

        ''' <summary>
        ''' Declared Shadows, so it hides the inherited ToString members by name for callers holding
        ''' an Elements reference. The result is the ID as text in the current culture, so 42 gives
        ''' "42" whatever provider is passed, and it is returned by assignment to the function name.
        ''' </summary>
        Shadows Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            ToString = Convert.ToString(_IDElements)
        End Function

        ''' <summary>
        ''' Uses Convert.ChangeType on the ID, which does not share ToBoolean's rule: for ID -1,
        ''' calling ToType with GetType(Boolean) gives True, while ToBoolean gives False. Asking for
        ''' a type that Int32 cannot convert to, such as Elements itself, throws
        ''' InvalidCastException.
        ''' </summary>
        Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_IDElements, conversionType)
        End Function

        ''' <summary>
        ''' Negative IDs and IDs above 65535 throw OverflowException.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_IDElements)
        End Function

        ''' <summary>
        ''' Negative IDs throw OverflowException, while any non-negative Integer ID fits.
        ''' </summary>
        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_IDElements)
        End Function

        ''' <summary>
        ''' Negative IDs throw OverflowException; zero and positive IDs convert unchanged.
        ''' </summary>
        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_IDElements)
        End Function

#End Region

#End Region

    End Class
End Namespace
