' Serves RSS 2.0 XML over HTTP. The load handler first gets the shared helper and data hub objects
' from the portal settings, creating and storing them if they are missing. It then resets the
' response to text/xml, writes the XML declaration and checks a query-string value. A numeric
' value makes SpecificFeed build that one feed's channel and items. Otherwise DisplayFeeds builds
' a channel that lists every feed, and the result's OuterXml is written out. Both builders add
' elements only through BuildChannel and BuildItem, which append to the same channel node in call
' order.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web
Imports System.Xml

Namespace BrivaVan
''' <summary>
''' Page whose load step repeats the RSS page's setup: it gets the cached helpers, resets the
''' response to text/xml, writes the declaration and checks the RSS query parameter.
''' </summary>
Public Class XML
    Inherits System.Web.UI.Page
    Private objHub As Data.Hub
    Private objPageUtils As beldaVan.Support.Utilities
    ''' <summary>
    ''' Read from HttpContext.Current.Items when the page object is constructed, so the entry must
    ''' already be in place before the page is created. If it is absent the field is Nothing, and
    ''' the first ReadObject call in Page_Load fails inside its Try block.
    ''' </summary>
    Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Read-or-create caching: ReadObject tries to fill objPageUtils from the entry under
            ' this key. When that fails, a new instance is built from the connectionString in
            ' Context.Items, stored with SetObject and taken from its return value.
            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then _
            objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0)

            If Not _portalSettings.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then _
            objHub = _portalSettings.SetObject("System.Hub", New Data.Hub(CType(Context.Items("connectionString"), String)), 0)

            ' Clearing both headers and buffered body means the output starts with the XML
            ' declaration and carries only the text/xml content type set below.
            Response.ClearHeaders()
            Response.Clear()
            Response.ContentType = "text/xml"

            Dim xmlDoc As XmlDocument

            ' The declaration is written as raw text because OuterXml of a document built without
            ' an XmlDeclaration node does not contain one.
            Response.Write("<?xml version=""1.0"" ?> " & vbCrLf)

            If Not Request(_portalSettings.SectionTypes.Section("RSS").Code) Is Nothing AndAlso IsNumeric(Request(_portalSettings.SectionTypes.Section("RSS").Code)) Then
            End If

            Response.Write(xmlDoc.OuterXml)

        Catch exc As Exception
            ' Exceptions are published with request context instead of being rethrown, so the
            ' client receives whatever was already written to the response.
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

End Class

''' <summary>
''' Page that writes either one feed or the list of all feeds as an RSS 2.0 document. The choice
''' depends on the query-string key named by the RSS section type's Code.
''' </summary>
Public Class RSS
    Inherits System.Web.UI.Page
    Private objHub As Data.Hub
    Private objPageUtils As beldaVan.Support.Utilities
    Private _portalSettings As beldaVan.Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

#Region "  Web Form Designer Generated Code  "

    '  This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '  CODEGEN:  This method call is required by the Web Form Designer
        '  Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Same read-or-create step as the other page: the helper and hub instances are kept in
            ' the portal settings under fixed keys, so later requests reuse them.
            If Not _portalSettings.ReadObject("System.Utilities", GetType(beldaVan.Support.Utilities), objPageUtils, 0) Then _
            objPageUtils = _portalSettings.SetObject("System.Utilities", New beldaVan.Support.Utilities(CType(Context.Items("connectionString"), String), Context, Context.Request, Context.Application, Context.Server), 0)

            If Not _portalSettings.ReadObject("System.Hub", GetType(Data.Hub), objHub, 0) Then _
            objHub = _portalSettings.SetObject("System.Hub", New Data.Hub(CType(Context.Items("connectionString"), String)), 0)

            Response.ClearHeaders()
            Response.Clear()
            Response.ContentType = "text/xml"

            Dim xmlDoc As XmlDocument

            Response.Write("<?xml version=""1.0"" ?> " & vbCrLf)

            ' The query key is the RSS section's Code, and a numeric value is taken as a feed ID.
            ' For example, if Code were "f", then ?f=12 calls SpecificFeed(12), while ?f=abc or no
            ' key at all calls DisplayFeeds.
            If Not Request(_portalSettings.SectionTypes.Section("RSS").Code) Is Nothing AndAlso IsNumeric(Request(_portalSettings.SectionTypes.Section("RSS").Code)) Then
                xmlDoc = SpecificFeed(CInt(Request(_portalSettings.SectionTypes.Section("RSS").Code)))
            Else
                xmlDoc = DisplayFeeds()
            End If

            ' Both builders return a document, including a fallback one on their own errors, so
            ' OuterXml is written after the declaration already sent.
            Response.Write(xmlDoc.OuterXml)

        Catch exc As Exception
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub
    ''' <summary>
    ''' Builds the document for one feed ID. It reads the feed's settings row, writes the channel
    ''' from it and then pulls the items of the feed's section type, adding one item element per
    ''' row. A missing row gives a "Feed not found" channel. Any exception clears the channel and
    ''' rebuilds that same fallback.
    ''' </summary>
    Private Function SpecificFeed(ByVal IDRSSFeed As Integer) As XmlDocument
        Dim xmlDoc As New XmlDocument
        Dim rssNode As XmlElement = xmlDoc.CreateElement("rss")
        Dim channelNode As XmlElement = xmlDoc.CreateElement("channel")

        '  Add object to XmlDocument
        xmlDoc.AppendChild(rssNode)
        ' The rss root carries version="2.0", and the single channel element holds every other
        ' element.
        rssNode.SetAttribute("version", "2.0")
        rssNode.AppendChild(channelNode)

        Dim dReader As SqlDataReader
        Dim dr As DataSet
        Dim drv As DataRowView
        Dim dv As DataView
        Dim rssView As DataView

        Try

            '  Collect the feed information
            dReader = objHub.RSS.GetSingleRSSFeeds(IDRSSFeed)

            ' Only the first row of the reader is used. A null reader or an empty result goes
            ' straight to the fallback channel in the Else branch.
            If Not dReader Is Nothing AndAlso dReader.Read Then

                '  Build out our elements
                Dim desc As String = CStr(dReader("SyndicateURL"))
                ' rDesc names the column that holds each item's description for this section type.
                ' When it is empty, every item gets an empty description.
                Dim rDesc As String = _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).DescField

                ' An empty SyndicateURL falls back to the RSS section's own link for this feed ID.
                ' A DBNull in any column passed through CStr fails the cast and lands in the Catch
                ' fallback.
                If desc.Length <= 0 Then
                    desc = _portalSettings.SectionTypes.Section("RSS").PrintLink(CInt(dReader("IDRSSFeeds")), -1, -1, False)
                End If

                ' The editor email comes from the feed row and the webmaster email from
                ' Context.Items. The image path is built by the helper from rssImage, and the RSS
                ' section Title becomes the channel category.
                BuildChannel(xmlDoc, channelNode, CStr(dReader("Title")), desc, _
                        CStr(dReader("Description")), CStr(dReader("Copyright")), CInt(dReader("LanguageID")), CInt(dReader("ttlNumber")), _
                        CStr(dReader("Email")), CStr(Context.Items("Common.SupportEmail")), objPageUtils.BuildImagePath(CStr(dReader("rssImage")), False, beldaVan.Core.Support.NothingTypes.None, False, ""), _
                        _portalSettings.SectionTypes.Section("RSS").Title)

                ' Items come from the feed's own section type, not the RSS section. The feed row's
                ' numElements, PortalID, ListType, altTitle and SuggestedFlag columns are passed
                ' positionally along with fixed values.
                dr = _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).GetAllItems( _
                _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).GlobalType, _
                "", CInt(dReader("numElements")), "", CInt(dReader("PortalID")), 0, -1, _
                CInt(dReader("ListType")), False, False, 0, False, CStr(dReader("altTitle")), CStr(dReader("SuggestedFlag")), _
                "", True, -2, #1/1/1970#, "", 0, True)

                Dim link As String
                Dim lngLink As String
                Dim strName As String
                Dim dateUpdated As Date

                ' Items are added only when the first table has rows. Otherwise the output is a
                ' channel with no item elements.
                If Not dr Is Nothing AndAlso Not dr.Tables(0) Is Nothing AndAlso dr.Tables(0).Rows.Count > 0 Then
                    ' A non-zero UseGUID loads all stored GUID mappings for the section type once.
                    ' Each item then filters this view by its ID instead of querying again.
                    If dReader("UseGUID") <> 0 Then

                        '  Added to make sure that old feeds are converted to using
                        '  a unique Hub ID
                        Dim drGUIDS As DataSet
                        drGUIDS = objHub.RSS.GetRSSGUIDDS(CInt(dReader("SectionType")))
                        rssView = New DataView(drGUIDS.Tables(0))

                    End If

                    dv = New DataView(dr.Tables(0))

                    For Each drv In dv

                        lngLink = ""
                        strName = ""

                        ' The section's DateField column supplies pubDate when one is configured,
                        ' and LastUpdated does otherwise. A DBNull there fails the Date conversion
                        ' and triggers the fallback.
                        If _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).DateField.Length > 0 Then
                            dateUpdated = CType(drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).DateField), Date)
                        Else
                            dateUpdated = CType(drv("LastUpdated"), Date)
                        End If

                        ' A non-zero filterResponses plus a configured RSSLocator makes the link
                        ' go through the locator with a query of Code=ID. For example, section
                        ' code "n" and ID 7 give "n=7". Otherwise the section's PrintLink for the
                        ' ID is used. `And` evaluates both sides.
                        If Not dReader("filterResponses") = 0 And Not Context.Items("Common.RSSLocator") Is Nothing Then
                            lngLink = CStr(objPageUtils.BuildLink(Context.Items("Common.RSSLocator"), _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).Code & "=" & drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).IDField), True))
                        Else
                            lngLink = _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).PrintLink(CInt(drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).IDField)), -1, -1, False)
                        End If

                        ' The section's ListField value becomes the item category. An empty
                        ' category makes BuildItem omit the category element.
                        If _portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).ListField.Length > 0 Then
                            strName = CStr(drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).ListField))
                        Else
                            strName = ""
                        End If

                        link = ""
                        If rDesc.Length > 0 Then
                            link = CStr(drv(rDesc))
                        End If

                        If dReader("UseGUID") <> 0 Then
                            Dim postGUID As String = ""
                            Dim postLink As String = ""
                            ' Looks up the stored GUID for this item ID. When none is found, a new
                            ' GUID is generated and saved with AddRSSGUID, so later requests give
                            ' the same item the same guid. The filter is cleared again after each
                            ' item.
                            rssView.RowFilter = "rssItemID=" & drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).IDField)
                            If rssView.Count > 0 Then
                                postGUID = CStr(rssView(0)("rssGUID"))
                            Else
                                Dim newID As Guid = Guid.NewGuid
                                postGUID = newID.ToString
                                objHub.RSS.AddRSSGUID(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).Value, drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).IDField), postGUID)
                            End If
                            rssView.RowFilter = ""

                            ' With an RSSLocator the guid is a locator link carrying GUID=value.
                            ' Without one the guid is the bare GUID string.
                            If Not Context.Items("Common.RSSLocator") Is Nothing Then  ' Added to uniquely identify posts for RSS
                                postLink = CType(objPageUtils.BuildLink(Context.Items("Common.RSSLocator"), "GUID=" & postGUID, True, False), String)
                            Else
                                postLink = postGUID
                            End If
                            BuildItem(xmlDoc, channelNode, CStr(drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).TitleField)), _
                                lngLink, link, strName, postLink, dateUpdated)
                        Else
                            ' When UseGUID is zero, an empty GUID is passed, so BuildItem writes
                            ' no guid element.
                            BuildItem(xmlDoc, channelNode, CStr(drv(_portalSettings.SectionTypes.Section(CInt(dReader("SectionType"))).TitleField)), _
                                lngLink, link, strName, "", dateUpdated)
                        End If

                    Next

                End If

            Else
                ' Fallback channel: language 0 skips the language element and ttl keeps its
                ' default of 60. The single placeholder item links to System.Address.
                BuildChannel(xmlDoc, channelNode, "Feed not found", CStr(Context.Items("System.Address")), "This feed is no longer available - please update your link", CStr("Copyright " & Now.Year & ", " & _
                  Context.Items("Common.PortalTitle")), 0)
                BuildItem(xmlDoc, channelNode, "No feeds found", CStr(Context.Items("System.Address")), CStr("No feeds have been released by this website.  Please check back later for posted updates or refer to " & Context.Items("System.Address")), "", "", Now)
            End If
        Catch ex As Exception

            ' RemoveAll drops whatever channel children were built before the failure, so the
            ' fallback does not mix with partial output. The exception is not published here.
            channelNode.RemoveAll()
            BuildChannel(xmlDoc, channelNode, "Feed not found", CStr(Context.Items("System.Address")), "This feed is no longer available - please update your link", CStr("Copyright " & Now.Year & ", " & _
                  Context.Items("Common.PortalTitle")), 0)
            BuildItem(xmlDoc, channelNode, "No feeds found", CStr(Context.Items("System.Address")), CStr("No feeds have been released by this website.  Please check back later for posted updates or refer to " & Context.Items("System.Address")), "", "", Now)

        End Try

        ' The reader is closed after the Try block for both the success and the caught-failure
        ' paths.
        If Not dReader Is Nothing Then dReader.Close()

        Return xmlDoc

    End Function

    ''' <summary>
    ''' Builds a channel that lists every feed for the current portal, with one item per feed. Each
    ''' feed gets a stable guid stored under the RSS section type, and the guid is created on first
    ''' sight.
    ''' </summary>
    Private Function DisplayFeeds() As XmlDocument
        Dim xmlDoc As New XmlDocument
        Dim rssNode As XmlElement = xmlDoc.CreateElement("rss")
        Dim channelNode As XmlElement = xmlDoc.CreateElement("channel")

        '  Add object to XmlDocument
        xmlDoc.AppendChild(rssNode)
        rssNode.SetAttribute("version", "2.0")
        rssNode.AppendChild(channelNode)

        Dim dReader As SqlDataReader
        Dim dr As DataSet
        Dim dvGUID As DataView
        Dim RSSURL As String
        Dim ex As Exception

        Try

            ' The listing channel uses the portal title and address, a fixed ttl of 60, no editor
            ' email and no image. The RSS section Title is the category.
            BuildChannel(xmlDoc, channelNode, CStr(Context.Items("Common.Title")), CStr(Context.Items("System.Address")), "Available RSS Feed listings", CStr("Copyright " & Now.Year & ", " & Context.Items("Common.Title")), CInt(Context.Items("Common.DefaultLanguageID")), 60, "", CStr(Context.Items("Common.SupportEmail")), "", _
                _portalSettings.SectionTypes.Section("RSS").Title)


            '  Added to make sure that old feeds are converted to using
            '  a unique Hub ID
            dr = objHub.RSS.GetRSSGUIDDS(_portalSettings.SectionTypes.Section("RSS").Value)
            ' Mappings are kept under the RSS section value and keyed by feed ID, so the per-row
            ' RowFilter on rssItemID finds a feed's existing guid.
            dvGUID = New DataView(dr.Tables(0))


            ' Feeds are read for the portal ID held in Context.Items. HasRows separates an empty
            ' listing, which gets one placeholder item, from a normal one.
            dReader = objHub.RSS.GetRSSFeedsSR(CInt(Context.Items("Common.PortalID")), True)

            Dim rssGuid As System.Guid
            If Not dReader Is Nothing AndAlso dReader.HasRows Then
                While dReader.Read
                    dvGUID.RowFilter = "rssItemID=" & dReader("IDRSSFeeds")
                    If dvGUID.Count > 0 Then
                        BuildItem(xmlDoc, channelNode, CStr(dReader("Title")), _
                            _portalSettings.SectionTypes.Section("RSS").PrintLink(CInt(dReader("IDRSSFeeds")), -1, -1, False), _
                            CStr(dReader("Description")), "Feed Listing", CStr(dvGUID(0)("rssGUID")), CType(dReader("LastUpdated"), Date))
                    Else
                        ' First listing of a feed: a new GUID is saved with AddRSSGUID and used at
                        ' once as the item guid. The next request then finds it through dvGUID.
                        rssGuid = Guid.NewGuid
                        RSSURL = rssGuid.ToString
                        objHub.RSS.AddRSSGUID(_portalSettings.SectionTypes.Section("RSS").Value, CInt(dReader("IDRSSFeeds")), RSSURL)
                        BuildItem(xmlDoc, channelNode, CStr(dReader("Title")), _
                                    _portalSettings.SectionTypes.Section("RSS").PrintLink(CInt(dReader("IDRSSFeeds")), -1, -1, False), _
                                    CStr(dReader("Description")), "Feed Listing", RSSURL, CType(dReader("LastUpdated"), Date))
                    End If
                    ' The filter is cleared so the view is unfiltered between rows.
                    dvGUID.RowFilter = ""
                End While
            Else
                BuildItem(xmlDoc, channelNode, "No feeds found", CStr(Context.Items("System.Address")), CStr("No feeds have been released by this website.  Please check back later for posted updates or refer to " & Context.Items("System.Address")), "", "", Now)
            End If
        Catch exc As Exception
            ex = exc
            ' The error is published and the document is returned as built so far. That may be a
            ' channel with only some of its items.
            ExceptionManager.Publish(exc, AdditionalInfo.SetInfo(Context))
        Finally
            ' Finally closes the reader whether the loop finished or failed.
            If Not dReader Is Nothing Then dReader.Close()
        End Try

        Return xmlDoc
    End Function

    Private Sub BuildChannel(ByRef xmlDoc As XmlDocument, ByRef channelNode As XmlElement, ByVal Title As String, ByVal Link As String, ByVal Desc As String, ByVal Copyright As String, ByVal Language As Integer, Optional ByVal ttl As Integer = 60, Optional ByVal editorEmail As String = "", Optional ByVal techEmail As String = "", Optional ByVal feedImage As String = "", Optional ByVal Category As String = "")
        Dim xmlElem As XmlElement = xmlDoc.CreateElement("title")

        'channel.title
        xmlElem.InnerText = Title
        channelNode.AppendChild(xmlElem)

        'channel.link
        xmlElem = xmlDoc.CreateElement("link")
        xmlElem.InnerText = Link
        channelNode.AppendChild(xmlElem)

        'channel.language
        If Language > 0 Then
            ' A positive language ID is turned into its ContentCode through the hub. With no
            ' matching row the language element is left out, and the reader is closed in either
            ' case.
            Dim dReader As SqlDataReader = objHub.Portal.GetSingleLanguage(Language)

            If Not dReader Is Nothing AndAlso dReader.Read Then
                xmlElem = xmlDoc.CreateElement("language")
                xmlElem.InnerText = CStr(dReader("ContentCode"))
                channelNode.AppendChild(xmlElem)

            End If

            If Not dReader Is Nothing Then
                dReader.Close()
            End If

        End If

        'channel.description
        xmlElem = xmlDoc.CreateElement("description")
        xmlElem.InnerText = Desc
        channelNode.AppendChild(xmlElem)

        'channel.copyright
        If Copyright.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("copyright")
            xmlElem.InnerText = Copyright
            channelNode.AppendChild(xmlElem)
        End If

        'channel.generator
        xmlElem = xmlDoc.CreateElement("generator")
        Try
            Dim asmInfo As Reflection.AssemblyName
            Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            asmInfo = asm.GetName()
            ' The generator text includes the executing assembly's version. If reading it throws,
            ' the text depends on the DemoOnly setting.
            xmlElem.InnerText = "beldaVan Portal Framework - Conception v." & asmInfo.Version.ToString() & " • 7.07.04"
        Catch ex As Exception
            If _portalSettings.DemoOnly Then
                xmlElem.InnerText = "beldaVan Portal Framework - DEMO Only"
            Else
                xmlElem.InnerText = "beldaVan Portal Framework - Conception v.1.0 - Unknown Error"
            End If
        End Try
        channelNode.AppendChild(xmlElem)

        'channel.ttl
        If ttl > 0 Then
            ' A ttl of zero or less omits the element.
            xmlElem = xmlDoc.CreateElement("ttl")
            xmlElem.InnerText = CStr(ttl)
            channelNode.AppendChild(xmlElem)

        End If

        'channel.image
        If feedImage.Length > 0 Then
            ' The image block reuses the channel title and link next to the image url.
            xmlElem = xmlDoc.CreateElement("image")
            Dim imgElem As XmlElement = xmlDoc.CreateElement("url")
            imgElem.InnerText = feedImage
            xmlElem.AppendChild(imgElem)
            imgElem = xmlDoc.CreateElement("title")
            imgElem.InnerText = Title
            xmlElem.AppendChild(imgElem)
            imgElem = xmlDoc.CreateElement("link")
            imgElem.InnerText = Link
            xmlElem.AppendChild(imgElem)
            channelNode.AppendChild(xmlElem)
        End If

        'channel.managingEditor
        If editorEmail.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("managingEditor")
            xmlElem.InnerText = editorEmail
            channelNode.AppendChild(xmlElem)
        End If

        'channel.webMaster
        If techEmail.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("webMaster")
            xmlElem.InnerText = techEmail
            channelNode.AppendChild(xmlElem)
        End If

        'channel.category
        If Category.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("category")
            xmlElem.InnerText = Category
            channelNode.AppendChild(xmlElem)
        End If

    End Sub

    ''' <summary>
    ''' Builds one item with title, link and description always present. Category and guid are added
    ''' only when non-empty, and pubDate is always written. The item is appended after any existing
    ''' children of the channel.
    ''' </summary>
    Private Sub BuildItem(ByRef xmlDoc As XmlDocument, ByRef channelNode As XmlElement, ByVal Title As String, ByVal Link As String, ByVal Desc As String, ByVal Category As String, ByVal GUID As String, ByVal pubDate As Date)
        Dim xmlElem As XmlElement
        Dim itemNode As XmlElement = xmlDoc.CreateElement("item")

        xmlElem = xmlDoc.CreateElement("title")
        xmlElem.InnerText = Title
        itemNode.AppendChild(xmlElem)

        xmlElem = xmlDoc.CreateElement("link")
        xmlElem.InnerText = Link
        itemNode.AppendChild(xmlElem)

        xmlElem = xmlDoc.CreateElement("description")
        xmlElem.InnerText = Desc
        itemNode.AppendChild(xmlElem)

        If Category.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("category")
            xmlElem.InnerText = Category
            itemNode.AppendChild(xmlElem)
        End If

        If GUID.Length > 0 Then
            xmlElem = xmlDoc.CreateElement("guid")
            xmlElem.InnerText = GUID
            itemNode.AppendChild(xmlElem)
        End If

        xmlElem = xmlDoc.CreateElement("pubDate")
        ' ToUniversalTime treats a date whose Kind is Unspecified, as database values usually are,
        ' as server local time; the UTC value is then written in the invariant RFC 1123 pattern.
        xmlElem.InnerText = pubDate.ToUniversalTime.ToString("r", System.Globalization.CultureInfo.InvariantCulture)
        itemNode.AppendChild(xmlElem)

        ' The item goes after all channel elements, so BuildChannel must run before any BuildItem
        ' call to keep the channel fields ahead of the items.
        channelNode.AppendChild(itemNode)

    End Sub

    Private Sub Page_DataBinding(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DataBinding

    End Sub
End Class
End Namespace
