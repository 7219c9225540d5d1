' Copies a complete Elements record out of a PropertyBag, looking up each value by its property
' name and converting it with CInt, CStr, CBool or CDate. The caller chooses the destination. With
' no target and CreateIfNothing False, the current instance's backing fields are written directly;
' otherwise a supplied or newly created Elements is filled through its public properties. Both
' branches read the same keys in the same order, so a field added to one list must also be added
' to the other. Any exception during the copy goes either to RaiseError or to the exception
' publisher, depending on ThrowErrors, and the Boolean result tells the caller whether every value
' was read.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Web
Imports beldaVan.Core.Support

Namespace Transport


    Partial Public Class Elements
        Inherits Base
        Implements IConvertible


#Region " Public Methods "

        ''' <summary>
        ''' objElements is ByRef so that an instance created here reaches the caller's variable;
        ''' pbElements is ByRef but is never reassigned. For example, FromPropertyBag(pb) fills Me,
        ''' and FromPropertyBag(pb, x) fills x and leaves Me alone. When the caller passes a
        ''' variable holding Nothing with CreateIfNothing True, a new Elements is built, filled and
        ''' stored in that variable, and Me is again left untouched.
        ''' </summary>
        Public Function FromPropertyBag(ByRef pbElements As PropertyBag, Optional ByRef objElements As Elements = Nothing, Optional ByVal CreateIfNothing As Boolean = False) As Boolean
            ' A missing bag returns False before the Try, so neither RaiseError nor the publisher
            ' is called and no destination is touched or created.
            If pbElements Is Nothing Then Return False

            ' Stays True unless the Catch runs. There is no per-field validation, so True means
            ' only that every lookup, conversion and assignment completed without throwing.
            Dim bSuccess As Boolean = True

            Try
                ' The new object is assigned to the ByRef parameter before any value is read, so
                ' if a later conversion throws, the caller still ends up holding this partly
                ' filled instance. Both operands are plain Booleans, so the non-short-circuit And
                ' evaluates nothing extra here.
                If CreateIfNothing And objElements Is Nothing Then objElements = New Elements()
                ' Nothing here means this instance is the destination. This branch writes the
                ' private fields, so none of this class's property setters run for Me; the Else
                ' branch goes through the target object's setters instead.
                If objElements Is Nothing Then
                    ' A value that cannot be converted to the target type makes its conversion
                    ' throw and jumps straight to the Catch. Fields assigned before that point
                    ' keep their new values, because nothing is rolled back.
                    _IDElements = CInt(pbElements.Properties("IDElements").Value)
                    _ElOrder = CInt(pbElements.Properties("ElOrder").Value)
                    ' TabID and the other ID fields read this way (PortalID, TitleBarID, ElItemID,
                    ' TabListID, StatusBarID, MenuBarID, the three Link IDs, SkinsID, FacesID,
                    ' PageTypeID, PopupBarID) go through RawValue.ToInt32 instead of Value. The
                    ' Else branch uses the same access path for the same keys, and that pairing
                    ' should be kept when fields change.
                    _TabID = CInt(pbElements.Properties("TabID").RawValue.ToInt32)
                    _ElName = CStr(pbElements.Properties("ElName").Value)
                    _MobileElName = CStr(pbElements.Properties("MobileElName").Value)
                    _AuthorizedRoles = CStr(pbElements.Properties("AuthorizedRoles").Value)
                    ' CBool turns any non-zero number into True, and text must read as True, False
                    ' or a number, or the conversion throws.
                    _ShowMobile = CBool(pbElements.Properties("ShowMobile").Value)
                    _ElImgOff = CStr(pbElements.Properties("ElImgOff").Value)
                    _ElImgOn = CStr(pbElements.Properties("ElImgOn").Value)
                    _PortalID = CInt(pbElements.Properties("PortalID").RawValue.ToInt32)
                    _Release = CInt(pbElements.Properties("Release").Value)
                    _ElColLeft = CStr(pbElements.Properties("ElColLeft").Value)
                    _ElColRight = CStr(pbElements.Properties("ElColRight").Value)
                    _ElColCenter = CStr(pbElements.Properties("ElColCenter").Value)
                    _ElCSSLeft = CStr(pbElements.Properties("ElCSSLeft").Value)
                    _ElCSSRight = CStr(pbElements.Properties("ElCSSRight").Value)
                    _ElCSSCenter = CStr(pbElements.Properties("ElCSSCenter").Value)
                    _ElCSSHeader = CStr(pbElements.Properties("ElCSSHeader").Value)
                    _ElCSSFooter = CStr(pbElements.Properties("ElCSSFooter").Value)
                    _ElURL = CStr(pbElements.Properties("ElURL").Value)
                    _TitleBarID = CInt(pbElements.Properties("TitleBarID").RawValue.ToInt32)
                    _ElType = CInt(pbElements.Properties("ElType").Value)
                    _ElItemID = CInt(pbElements.Properties("ElItemID").RawValue.ToInt32)
                    _RequireLogin = CInt(pbElements.Properties("RequireLogin").Value)
                    _ReturnTo = CInt(pbElements.Properties("ReturnTo").Value)
                    _ElStatus = CInt(pbElements.Properties("ElStatus").Value)
                    _Title = CStr(pbElements.Properties("Title").Value)
                    _Description = CStr(pbElements.Properties("Description").Value)
                    _TabListID = CInt(pbElements.Properties("TabListID").RawValue.ToInt32)
                    _StatusBarID = CInt(pbElements.Properties("StatusBarID").RawValue.ToInt32)
                    _MenuBarID = CInt(pbElements.Properties("MenuBarID").RawValue.ToInt32)
                    _IsSecure = CBool(pbElements.Properties("IsSecure").Value)
                    _LinkInternal = CBool(pbElements.Properties("LinkInternal").Value)
                    _LinkTabID = CInt(pbElements.Properties("LinkTabID").RawValue.ToInt32)
                    _LinkelID = CInt(pbElements.Properties("LinkelID").RawValue.ToInt32)
                    _LinkPortalID = CInt(pbElements.Properties("LinkPortalID").RawValue.ToInt32)
                    _SearchText = CStr(pbElements.Properties("SearchText").Value)
                    _MetaDesc = CStr(pbElements.Properties("MetaDesc").Value)
                    _MetaKeyword = CStr(pbElements.Properties("MetaKeyword").Value)
                    _MetaAbstract = CStr(pbElements.Properties("MetaAbstract").Value)
                    _MetaAuthor = CStr(pbElements.Properties("MetaAuthor").Value)
                    _MetaRevisit = CInt(pbElements.Properties("MetaRevisit").Value)
                    _MetaRobots = CInt(pbElements.Properties("MetaRobots").Value)
                    _MetaCopyright = CStr(pbElements.Properties("MetaCopyright").Value)
                    _MetaExpire = CInt(pbElements.Properties("MetaExpire").Value)
                    _IsStart = CBool(pbElements.Properties("IsStart").Value)
                    _MetaRefresh = CInt(pbElements.Properties("MetaRefresh").Value)
                    _MetaLocation = CStr(pbElements.Properties("MetaLocation").Value)
                    _PageTop = CInt(pbElements.Properties("PageTop").Value)
                    _PageOnLoad = CStr(pbElements.Properties("PageOnLoad").Value)
                    _PageOnRefresh = CStr(pbElements.Properties("PageOnRefresh").Value)
                    _SkinsID = CInt(pbElements.Properties("SkinsID").RawValue.ToInt32)
                    _FacesID = CInt(pbElements.Properties("FacesID").RawValue.ToInt32)
                    _PageTypeID = CInt(pbElements.Properties("PageTypeID").RawValue.ToInt32)
                    ' LastUpdated is the only Date field, and CDate parses text using the current
                    ' culture's date format. If this conversion fails, every field from IDElements
                    ' through PageTypeID has already been overwritten, while ElColHeader onward
                    ' keep their earlier values, and the method returns False.
                    _LastUpdated = CDate(pbElements.Properties("LastUpdated").Value)
                    _ElColHeader = CStr(pbElements.Properties("ElColHeader").Value)
                    _ElColFooter = CStr(pbElements.Properties("ElColFooter").Value)
                    _ElColALeft = CInt(pbElements.Properties("ElColALeft").Value)
                    _ElColARight = CInt(pbElements.Properties("ElColARight").Value)
                    _ElColACenter = CInt(pbElements.Properties("ElColACenter").Value)
                    _ElColAHeader = CInt(pbElements.Properties("ElColAHeader").Value)
                    _ElColAFooter = CInt(pbElements.Properties("ElColAFooter").Value)
                    _ElColVLeft = CInt(pbElements.Properties("ElColVLeft").Value)
                    _ElColVCenter = CInt(pbElements.Properties("ElColVCenter").Value)
                    _ElColVRight = CInt(pbElements.Properties("ElColVRight").Value)
                    _ElColVHeader = CInt(pbElements.Properties("ElColVHeader").Value)
                    _ElColVFooter = CInt(pbElements.Properties("ElColVFooter").Value)
                    _lockFormat = CInt(pbElements.Properties("lockFormat").Value)
                    _AutoKeyword = CInt(pbElements.Properties("AutoKeyword").Value)
                    ' PopupBarID is the last value copied here. A field appended after it must
                    ' also be appended at the end of the Else branch so both destinations stay
                    ' complete.
                    _PopupBarID = CInt(pbElements.Properties("PopupBarID").RawValue.ToInt32)
                Else
                    ' Uses the same keys, conversions and order as the field branch, but assigns
                    ' through objElements' properties. Any logic in those setters therefore runs
                    ' once per value, and an exception thrown by a setter also lands in the Catch.
                    objElements.IDElements = CInt(pbElements.Properties("IDElements").Value)
                    objElements.ElOrder = CInt(pbElements.Properties("ElOrder").Value)
                    objElements.TabID = CInt(pbElements.Properties("TabID").RawValue.ToInt32)
                    objElements.ElName = CStr(pbElements.Properties("ElName").Value)
                    objElements.MobileElName = CStr(pbElements.Properties("MobileElName").Value)
                    objElements.AuthorizedRoles = CStr(pbElements.Properties("AuthorizedRoles").Value)
                    objElements.ShowMobile = CBool(pbElements.Properties("ShowMobile").Value)
                    objElements.ElImgOff = CStr(pbElements.Properties("ElImgOff").Value)
                    objElements.ElImgOn = CStr(pbElements.Properties("ElImgOn").Value)
                    objElements.PortalID = CInt(pbElements.Properties("PortalID").RawValue.ToInt32)
                    objElements.Release = CInt(pbElements.Properties("Release").Value)
                    objElements.ElColLeft = CStr(pbElements.Properties("ElColLeft").Value)
                    objElements.ElColRight = CStr(pbElements.Properties("ElColRight").Value)
                    objElements.ElColCenter = CStr(pbElements.Properties("ElColCenter").Value)
                    objElements.ElCSSLeft = CStr(pbElements.Properties("ElCSSLeft").Value)
                    objElements.ElCSSRight = CStr(pbElements.Properties("ElCSSRight").Value)
                    objElements.ElCSSCenter = CStr(pbElements.Properties("ElCSSCenter").Value)
                    objElements.ElCSSHeader = CStr(pbElements.Properties("ElCSSHeader").Value)
                    objElements.ElCSSFooter = CStr(pbElements.Properties("ElCSSFooter").Value)
                    objElements.ElURL = CStr(pbElements.Properties("ElURL").Value)
                    objElements.TitleBarID = CInt(pbElements.Properties("TitleBarID").RawValue.ToInt32)
                    objElements.ElType = CInt(pbElements.Properties("ElType").Value)
                    objElements.ElItemID = CInt(pbElements.Properties("ElItemID").RawValue.ToInt32)
                    objElements.RequireLogin = CInt(pbElements.Properties("RequireLogin").Value)
                    objElements.ReturnTo = CInt(pbElements.Properties("ReturnTo").Value)
                    objElements.ElStatus = CInt(pbElements.Properties("ElStatus").Value)
                    objElements.Title = CStr(pbElements.Properties("Title").Value)
                    objElements.Description = CStr(pbElements.Properties("Description").Value)
                    objElements.TabListID = CInt(pbElements.Properties("TabListID").RawValue.ToInt32)
                    objElements.StatusBarID = CInt(pbElements.Properties("StatusBarID").RawValue.ToInt32)
                    objElements.MenuBarID = CInt(pbElements.Properties("MenuBarID").RawValue.ToInt32)
                    objElements.IsSecure = CBool(pbElements.Properties("IsSecure").Value)
                    objElements.LinkInternal = CBool(pbElements.Properties("LinkInternal").Value)
                    objElements.LinkTabID = CInt(pbElements.Properties("LinkTabID").RawValue.ToInt32)
                    objElements.LinkelID = CInt(pbElements.Properties("LinkelID").RawValue.ToInt32)
                    objElements.LinkPortalID = CInt(pbElements.Properties("LinkPortalID").RawValue.ToInt32)
                    objElements.SearchText = CStr(pbElements.Properties("SearchText").Value)
                    objElements.MetaDesc = CStr(pbElements.Properties("MetaDesc").Value)
                    objElements.MetaKeyword = CStr(pbElements.Properties("MetaKeyword").Value)
                    objElements.MetaAbstract = CStr(pbElements.Properties("MetaAbstract").Value)
                    objElements.MetaAuthor = CStr(pbElements.Properties("MetaAuthor").Value)
                    objElements.MetaRevisit = CInt(pbElements.Properties("MetaRevisit").Value)
                    objElements.MetaRobots = CInt(pbElements.Properties("MetaRobots").Value)
                    objElements.MetaCopyright = CStr(pbElements.Properties("MetaCopyright").Value)
                    objElements.MetaExpire = CInt(pbElements.Properties("MetaExpire").Value)
                    objElements.IsStart = CBool(pbElements.Properties("IsStart").Value)
                    objElements.MetaRefresh = CInt(pbElements.Properties("MetaRefresh").Value)
                    objElements.MetaLocation = CStr(pbElements.Properties("MetaLocation").Value)
                    objElements.PageTop = CInt(pbElements.Properties("PageTop").Value)
                    objElements.PageOnLoad = CStr(pbElements.Properties("PageOnLoad").Value)
                    objElements.PageOnRefresh = CStr(pbElements.Properties("PageOnRefresh").Value)
                    objElements.SkinsID = CInt(pbElements.Properties("SkinsID").RawValue.ToInt32)
                    objElements.FacesID = CInt(pbElements.Properties("FacesID").RawValue.ToInt32)
                    objElements.PageTypeID = CInt(pbElements.Properties("PageTypeID").RawValue.ToInt32)
                    ' The same partial-write behaviour applies on this path: after a failure here,
                    ' the properties already set on objElements are not restored, and with
                    ' CreateIfNothing the caller holds that half-filled object.
                    objElements.LastUpdated = CDate(pbElements.Properties("LastUpdated").Value)
                    objElements.ElColHeader = CStr(pbElements.Properties("ElColHeader").Value)
                    objElements.ElColFooter = CStr(pbElements.Properties("ElColFooter").Value)
                    objElements.ElColALeft = CInt(pbElements.Properties("ElColALeft").Value)
                    objElements.ElColARight = CInt(pbElements.Properties("ElColARight").Value)
                    objElements.ElColACenter = CInt(pbElements.Properties("ElColACenter").Value)
                    objElements.ElColAHeader = CInt(pbElements.Properties("ElColAHeader").Value)
                    objElements.ElColAFooter = CInt(pbElements.Properties("ElColAFooter").Value)
                    objElements.ElColVLeft = CInt(pbElements.Properties("ElColVLeft").Value)
                    objElements.ElColVCenter = CInt(pbElements.Properties("ElColVCenter").Value)
                    objElements.ElColVRight = CInt(pbElements.Properties("ElColVRight").Value)
                    objElements.ElColVHeader = CInt(pbElements.Properties("ElColVHeader").Value)
                    objElements.ElColVFooter = CInt(pbElements.Properties("ElColVFooter").Value)
                    objElements.lockFormat = CInt(pbElements.Properties("lockFormat").Value)
                    objElements.AutoKeyword = CInt(pbElements.Properties("AutoKeyword").Value)
                    ' Last assignment of the Else branch. Reaching the end of either branch
                    ' without an exception is the only way the method returns True.
                    objElements.PopupBarID = CInt(pbElements.Properties("PopupBarID").RawValue.ToInt32)
                End If
            Catch ex As Exception
                ' ThrowErrors decides how the exception leaves. RaiseError receives this instance
                ' as the source even when objElements, not Me, was the object being filled.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ' Otherwise the exception is published through the Exception Management
                    ' Application Block's ExceptionManager and is not rethrown, so the False
                    ' return is the caller's only signal of the failure.
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' Reached after publishing, and also after RaiseError if that call returns instead
                ' of throwing, so the caller then sees False as well.
                bSuccess = False
            End Try

            ' Returns False for a missing bag or any caught exception, and True only when every
            ' value was copied.
            Return bSuccess
        End Function


#End Region


    End Class

End Namespace
