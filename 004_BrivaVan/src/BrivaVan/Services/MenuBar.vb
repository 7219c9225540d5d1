' Exposes menu bar and menu item operations as SOAP web methods, each of them a thin gate in front
' of the data layer. Every public method takes the same path: it calls the inherited Authenticater
' check, runs SetConnection to build the shared objHub if needed, passes its arguments unchanged
' to the method of the same name on objHub.MenuBar, and returns that result. SetConnection must
' run before objHub is touched, and each method does this inside its Try block. Any exception
' raised after authentication is rewrapped as a SoapException with a server fault code, so callers
' see only the message text.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Namespace BrivaVan.Services
''' <summary>
''' Authenticater and Context, used throughout, come from the inherited base class. The Namespace
''' argument becomes the XML namespace of the SOAP messages and WSDL. Web method names must be
''' unique here unless a MessageName is given, so any new operation needs its own name rather than
''' an overload.
''' </summary>
<WebService(Namespace:="http://tempuri.org/Services/MenuBar")> Public Class MenuBar
    Inherits beldaVan.Services.BaseClass

    ''' <summary>
    ''' Shared by every web method on this instance. It stays Nothing until SetConnection runs, so
    ''' no method may dereference it before calling SetConnection.
    ''' </summary>
    Private objHub As BrivaVan.Data.Hub
    ''' <summary>
    ''' Container created by InitializeComponent and released in Dispose. It holds no data used by
    ''' the web methods.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Only sets up the designer container. Opening the data layer is deferred to SetConnection, so
    ''' constructing the service does not read Context.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub


    'Required by the Web Services Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Releases the designer container only on an explicit dispose, when disposing is True; on the
    ''' finalizer path managed objects are left alone. The base class is then always given its own
    ''' chance to clean up.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            ' Guards against a container that was never created.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Builds the Hub from the value stored under "connectionString" in the current request's
    ''' Context.Items. The Nothing check means later calls on the same instance reuse the first Hub.
    ''' A missing entry comes back from Items as Nothing and is handed to the Hub constructor as is.
    ''' Since every caller runs this inside its Try, any exception from that constructor reaches the
    ''' client as a SOAP fault.
    ''' </summary>
    Private Sub SetConnection()
        If objHub Is Nothing Then objHub = New BrivaVan.Data.Hub(Context.Items("connectionString"))
    End Sub


    ''' <summary>
    ''' Deletes the menu bar with the given ID and returns the Boolean reported by the data layer.
    ''' When Authenticater returns False, the function ends without reaching a Return, so the caller
    ''' gets the type's default (False here) rather than a fault. The same holds for every method
    ''' below: False for Boolean, 0 for Integer and Nothing for objects and DataSets.
    ''' </summary>
    <WebMethod(Description:="Delete a MenuBar")> _
    Public Function DeleteMenuBar(ByVal IDMenuBar As Integer) As [Boolean]
        ' Authenticater is called outside the Try, so an exception it throws is not converted by
        ' the handler below and leaves the method in its original form.
        If Authenticater() Then
            ' The handler turns any failure from SetConnection or the data layer into a
            ' SoapException carrying only the message and ServerFaultCode. The original exception
            ' type, stack trace and inner exceptions are not passed on, so anything needed for
            ' diagnosis must be captured before this rethrow.
            Try
                ' Must come before the objHub access on the next line; on the first call of an
                ' instance objHub is still Nothing until this runs.
                SetConnection()
                Return objHub.MenuBar.DeleteMenuBar(IDMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Creates a menu bar from a long list of separate values and returns the data layer's Integer
    ''' result, or 0 when authentication fails. Parameter names are the element names SOAP clients
    ''' send, so renaming any of them, including CauseValiation, mHeight or mWidth, changes the
    ''' contract existing clients depend on.
    ''' </summary>
    <WebMethod(Description:="Add a MenuBar")> _
    Public Function AddMenuBar(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal StartItemID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultGChildSelectedCss As String, ByVal DefaultIChildExpandedCss As String, ByVal DefaultIChildSelectedCss As String, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal EffectDuration As Integer, ByVal ExpandDelay As Integer, ByVal ExpandEffect As Integer, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As Integer
        ' Same gate as every other method; an unauthenticated caller receives 0 here.
        If Authenticater() Then
            Try
                SetConnection()
                ' Arguments go by position, so this order must match the Hub method's parameter
                ' list exactly. Long runs of neighbours share a type, for example the String CSS
                ' values from DefaultGChildSelectedCss to DefaultISelectCssOver. A swap there
                ' would still compile and quietly store each value in the wrong field.
                Return objHub.MenuBar.AddMenuBar(CreatedByUsersID, CreatedDate, Title, StartItemID, PortalID, Release, AppendVars, Alignment, CauseValiation, DefaultGChildSelectedCss, DefaultIChildExpandedCss, DefaultIChildSelectedCss, DefaultISelectedCssDown, DefaultISelectedCssOver, DefaultGroupCss, DefaultGroupSelectedCss, DefaultItemCss, DefaultItemCssDown, DefaultItemCssOver, DefaultISelectCss, DefaultISelectCssDown, DefaultISelectCssOver, DefaultItemSpacing, DefaultTarget, EffectDuration, ExpandDelay, ExpandEffect, FloatingAlignment, FloatingOffsetX, FloatingOffsetY, mHeight, HideSelectElements, HighlightExpandPath, HighlightSelectedPath, IsContextMenu, IsMovable, MenuData, MenuStyle, OffsetX, OffsetY, ShadowColor, ShadowEnabled, ShadowOffset, mWidth, CssClass)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Passes the whole array of transport objects to the data layer in one call and returns its
    ''' Integer result. Because the parameter is ByRef, the service also writes the array back into
    ''' the response, so any changes the data layer makes to the elements reach the caller.
    ''' </summary>
    <WebMethod(Description:="Save a collection of MenuBars")> _
    Public Function SaveAllMenuBar(ByRef objMenuBar As BrivaVan.Transport.MenuBar()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' No check is made here for Nothing or an empty array; whatever arrives is passed
                ' on and the data layer decides what happens.
                Return objHub.MenuBar.SaveAllMenuBar(objMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Single-object form of SaveAllMenuBar. Because of ByRef, the object is also returned to the
    ''' caller after the call, reflecting whatever the data layer set on it.
    ''' </summary>
    <WebMethod(Description:="Save a MenuBar")> _
    Public Function SaveMenuBar(ByRef objMenuBar As BrivaVan.Transport.MenuBar) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' Returns the data layer's Integer unchanged; this layer does not interpret it.
                Return objHub.MenuBar.SaveMenuBar(objMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Takes the same field list as AddMenuBar with IDMenuBar in front to select the record, and
    ''' returns the data layer's Boolean, or False when authentication is refused.
    ''' </summary>
    <WebMethod(Description:="Update a MenuBar")> _
    Public Function UpdateMenuBar(ByVal IDMenuBar As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal StartItemID As Integer, ByVal PortalID As Integer, ByVal Release As Integer, ByVal AppendVars As String, ByVal Alignment As Integer, ByVal CauseValiation As Boolean, ByVal DefaultGChildSelectedCss As String, ByVal DefaultIChildExpandedCss As String, ByVal DefaultIChildSelectedCss As String, ByVal DefaultISelectedCssDown As String, ByVal DefaultISelectedCssOver As String, ByVal DefaultGroupCss As String, ByVal DefaultGroupSelectedCss As String, ByVal DefaultItemCss As String, ByVal DefaultItemCssDown As String, ByVal DefaultItemCssOver As String, ByVal DefaultISelectCss As String, ByVal DefaultISelectCssDown As String, ByVal DefaultISelectCssOver As String, ByVal DefaultItemSpacing As Integer, ByVal DefaultTarget As String, ByVal EffectDuration As Integer, ByVal ExpandDelay As Integer, ByVal ExpandEffect As Integer, ByVal FloatingAlignment As Integer, ByVal FloatingOffsetX As Integer, ByVal FloatingOffsetY As Integer, ByVal mHeight As String, ByVal HideSelectElements As Boolean, ByVal HighlightExpandPath As Boolean, ByVal HighlightSelectedPath As Boolean, ByVal IsContextMenu As Boolean, ByVal IsMovable As Boolean, ByVal MenuData As String, ByVal MenuStyle As Integer, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal ShadowColor As String, ByVal ShadowEnabled As Boolean, ByVal ShadowOffset As Integer, ByVal mWidth As String, ByVal CssClass As String) As [Boolean]
        If Authenticater() Then
            Try
                SetConnection()
                ' IDMenuBar leads the argument list, so every other value sits one position later
                ' than in AddMenuBar. When a field is added, both web methods and both Hub calls
                ' must be kept in step.
                Return objHub.MenuBar.UpdateMenuBar(IDMenuBar, CreatedByUsersID, CreatedDate, Title, StartItemID, PortalID, Release, AppendVars, Alignment, CauseValiation, DefaultGChildSelectedCss, DefaultIChildExpandedCss, DefaultIChildSelectedCss, DefaultISelectedCssDown, DefaultISelectedCssOver, DefaultGroupCss, DefaultGroupSelectedCss, DefaultItemCss, DefaultItemCssDown, DefaultItemCssOver, DefaultISelectCss, DefaultISelectCssDown, DefaultISelectCssOver, DefaultItemSpacing, DefaultTarget, EffectDuration, ExpandDelay, ExpandEffect, FloatingAlignment, FloatingOffsetX, FloatingOffsetY, mHeight, HideSelectElements, HighlightExpandPath, HighlightSelectedPath, IsContextMenu, IsMovable, MenuData, MenuStyle, OffsetX, OffsetY, ShadowColor, ShadowEnabled, ShadowOffset, mWidth, CssClass)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Forwards the ID and returns the data layer's Integer unchanged; what that number means is
    ''' decided by objHub.MenuBar, not here.
    ''' </summary>
    <WebMethod(Description:="Flip status for a MenuBar")> _
    Public Function FlipMenuBarRelease(ByVal IDMenuBar As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' A refused authentication also yields 0, so a client cannot tell that case from a
                ' data-layer result of 0 by the value alone.
                Return objHub.MenuBar.FlipMenuBarRelease(IDMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Passes the source ID to the data layer's CopyMenuBar and returns its Integer. The copy
    ''' itself happens entirely in the data layer; this method adds only the authentication gate and
    ''' fault wrapping.
    ''' </summary>
    <WebMethod(Description:="Copy a MenuBar")> _
    Public Function CopyMenuBar(ByVal IDMenuBar As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.CopyMenuBar(IDMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Returns the menu bars for one portal as a DataSet built by the data layer. An
    ''' unauthenticated call returns Nothing, which reaches the client as a null result rather than
    ''' as an error.
    ''' </summary>
    <WebMethod(Description:="Get a collection of MenuBar as a dataset")> _
    Public Function GetMenuBarDS(ByVal PortalID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuBarDS(PortalID)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Same query as GetMenuBarDS, but returned as an array of transport objects that XML
    ''' serialization writes out one element at a time. Nothing is returned when authentication
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Get a collection of MenuBar as a transport object array")> _
    Public Function GetMenuBarOBJ(ByVal PortalID As Integer) As BrivaVan.Transport.MenuBar()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuBarOBJ(PortalID)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Reads one menu bar by ID as a DataSet. No check for an unknown ID happens here, so what
    ''' comes back for one depends on the data layer.
    ''' </summary>
    <WebMethod(Description:="Get a MenuBar as a dataset")> _
    Public Function GetSingleMenuBarDS(ByVal IDMenuBar As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetSingleMenuBarDS(IDMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Typed counterpart of GetSingleMenuBarDS, returning one transport object, or Nothing when
    ''' authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get a MenuBar as a transport object")> _
    Public Function GetSingleMenuBarOBJ(ByVal IDMenuBar As Integer) As BrivaVan.Transport.MenuBar
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetSingleMenuBarOBJ(IDMenuBar)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Menu item operations go through the same objHub.MenuBar object as the menu bar ones, so one
    ''' Hub instance serves both.
    ''' </summary>
    <WebMethod(Description:="Delete a MenuItem")> _
    Public Function DeleteMenuItem(ByVal IDMenuItem As Integer) As [Boolean]
        If Authenticater() Then
            Try
                SetConnection()
                ' Returns the data layer's Boolean; False also results when authentication is
                ' refused.
                Return objHub.MenuBar.DeleteMenuItem(IDMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Creates a menu item from a very long list of separate values and returns the data layer's
    ''' Integer, or 0 when authentication fails. As with AddMenuBar, parameter names are part of the
    ''' SOAP contract, so they must not be renamed without updating every client.
    ''' </summary>
    <WebMethod(Description:="Add a MenuItem")> _
    Public Function AddMenuItem(ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                ' Arguments are positional and must follow the Hub signature exactly. Neighbouring
                ' Integers such as Sort, tabType and tabItemID, and the many adjacent String
                ' values for CSS classes, images and icons, could be swapped without any compile
                ' error.
                Return objHub.MenuBar.AddMenuItem(iName, Title, StartItemID, ParentItemID, Sort, AppendVars, tabType, tabItemID, Selected, Internal, TabID, ElementsID, PortalID, EnableCounts, spCountType, AuthorizedRoles, Release, RequireLogin, ShowTitle, ShowImage, gChildSelectedCss, gExpandDirection, gExpandEffect, gExpandOffsetX, gExpandOffsetY, gOrientation, iChildExpandedCss, iChildExpandedImage, iChildExpandedLIcon, iChildExpandedRIcon, iChildSelectedCss, iChildSelectedCssDown, iChildSelectedCssOver, iChildSelectedImage, iChildSelectedImageDown, iChildSelectedImageOver, iChildRSelectedIcon, iChildRSelectedIconDown, iChildRSelectedIconOver, iChildLSelectedIcon, iChildLSelectedIconDown, iChildLSelectedIconOver, gCss, gHeight, GroupID, gItemSpacing, gSelectedCss, gWidth, iAlt, iCausesValidation, iClientSideOnClick, iCss, iCssDown, iCssOver, iHeight, iID, iImage, iImageDown, iImageOver, iIsDisabled, iItemType, iShortCut, iLIcon, iLIconDown, iLIconOver, iLIconWidth, iLIconHeight, iRIcon, iRIconDown, iRIconOver, iRIconWidth, iRIconHeight, NoWrap, iSearchText, iSCss, iSCssDown, iSCssOver, iSImage, iSImageDown, iSImageOver, iSLIcon, iSLIconDown, iSLIconOver, iSRIcon, iSRIconDown, iSRIconOver, iTextAlign, iURL, iURLTarget, iWidth)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Saves an array of transport items in one call and returns the data layer's Integer. ByRef
    ''' sends the possibly modified array back to the client with the response.
    ''' </summary>
    <WebMethod(Description:="Save a collection of MenuItems")> _
    Public Function SaveAllMenuItem(ByRef objMenuItem As BrivaVan.Transport.MenuItem()) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.SaveAllMenuItem(objMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Single-item form of SaveAllMenuItem; the ByRef item is echoed back to the caller after the
    ''' data layer has handled it.
    ''' </summary>
    <WebMethod(Description:="Save a MenuItem")> _
    Public Function SaveMenuItem(ByRef objMenuItem As BrivaVan.Transport.MenuItem) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.SaveMenuItem(objMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Takes the same field list as AddMenuItem with IDMenuItem in front to select the record, and
    ''' returns the data layer's Boolean, or False when authentication is refused.
    ''' </summary>
    <WebMethod(Description:="Update a MenuItem")> _
    Public Function UpdateMenuItem(ByVal IDMenuItem As Integer, ByVal iName As String, ByVal Title As String, ByVal StartItemID As Integer, ByVal ParentItemID As Integer, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal Release As Integer, ByVal RequireLogin As Integer, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gChildSelectedCss As String, ByVal gExpandDirection As Integer, ByVal gExpandEffect As Integer, ByVal gExpandOffsetX As Integer, ByVal gExpandOffsetY As Integer, ByVal gOrientation As Integer, ByVal iChildExpandedCss As String, ByVal iChildExpandedImage As String, ByVal iChildExpandedLIcon As String, ByVal iChildExpandedRIcon As String, ByVal iChildSelectedCss As String, ByVal iChildSelectedCssDown As String, ByVal iChildSelectedCssOver As String, ByVal iChildSelectedImage As String, ByVal iChildSelectedImageDown As String, ByVal iChildSelectedImageOver As String, ByVal iChildRSelectedIcon As String, ByVal iChildRSelectedIconDown As String, ByVal iChildRSelectedIconOver As String, ByVal iChildLSelectedIcon As String, ByVal iChildLSelectedIconDown As String, ByVal iChildLSelectedIconOver As String, ByVal gCss As String, ByVal gHeight As String, ByVal GroupID As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iAlt As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCss As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCss As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iTextAlign As Integer, ByVal iURL As String, ByVal iURLTarget As String, ByVal iWidth As String) As [Boolean]
        If Authenticater() Then
            Try
                SetConnection()
                ' IDMenuItem shifts every other argument one position to the right compared with
                ' AddMenuItem; both lists must change together when a field is added.
                Return objHub.MenuBar.UpdateMenuItem(IDMenuItem, iName, Title, StartItemID, ParentItemID, Sort, AppendVars, tabType, tabItemID, Selected, Internal, TabID, ElementsID, PortalID, EnableCounts, spCountType, AuthorizedRoles, Release, RequireLogin, ShowTitle, ShowImage, gChildSelectedCss, gExpandDirection, gExpandEffect, gExpandOffsetX, gExpandOffsetY, gOrientation, iChildExpandedCss, iChildExpandedImage, iChildExpandedLIcon, iChildExpandedRIcon, iChildSelectedCss, iChildSelectedCssDown, iChildSelectedCssOver, iChildSelectedImage, iChildSelectedImageDown, iChildSelectedImageOver, iChildRSelectedIcon, iChildRSelectedIconDown, iChildRSelectedIconOver, iChildLSelectedIcon, iChildLSelectedIconDown, iChildLSelectedIconOver, gCss, gHeight, GroupID, gItemSpacing, gSelectedCss, gWidth, iAlt, iCausesValidation, iClientSideOnClick, iCss, iCssDown, iCssOver, iHeight, iID, iImage, iImageDown, iImageOver, iIsDisabled, iItemType, iShortCut, iLIcon, iLIconDown, iLIconOver, iLIconWidth, iLIconHeight, iRIcon, iRIconDown, iRIconOver, iRIconWidth, iRIconHeight, NoWrap, iSearchText, iSCss, iSCssDown, iSCssOver, iSImage, iSImageDown, iSImageOver, iSLIcon, iSLIconDown, iSLIconOver, iSRIcon, iSRIconDown, iSRIconOver, iTextAlign, iURL, iURLTarget, iWidth)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Forwards the item ID and returns the data layer's Integer unchanged, or 0 on a refused
    ''' authentication.
    ''' </summary>
    <WebMethod(Description:="Flip status for a MenuItem")> _
    Public Function FlipMenuItemRelease(ByVal IDMenuItem As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.FlipMenuItemRelease(IDMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Copying is done wholly by the data layer; this method returns its Integer, which is also 0
    ''' when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Copy a MenuItem")> _
    Public Function CopyMenuItem(ByVal IDMenuItem As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.CopyMenuItem(IDMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Passes ParentItemID, portalID and ShowAll straight through; any filtering they cause happens
    ''' in the data layer. The lower-case portalID name is what SOAP clients must send, unlike the
    ''' PortalID used by the menu bar methods.
    ''' </summary>
    <WebMethod(Description:="Get a collection of MenuItem as a dataset")> _
    Public Function GetMenuItemDS(ByVal ParentItemID As Integer, ByVal portalID As Integer, ByVal ShowAll As Boolean) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuItemDS(ParentItemID, portalID, ShowAll)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Typed counterpart of GetMenuItemDS with the same three arguments, returning an array of
    ''' transport items, or Nothing when authentication fails.
    ''' </summary>
    <WebMethod(Description:="Get a collection of MenuItem as a transport object array")> _
    Public Function GetMenuItemOBJ(ByVal ParentItemID As Integer, ByVal portalID As Integer, ByVal ShowAll As Boolean) As BrivaVan.Transport.MenuItem()
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuItemOBJ(ParentItemID, portalID, ShowAll)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Reads one menu item by ID as a DataSet; an unknown ID is not checked here.
    ''' </summary>
    <WebMethod(Description:="Get a MenuItem as a dataset")> _
    Public Function GetSingleMenuItemDS(ByVal IDMenuItem As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetSingleMenuItemDS(IDMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Typed counterpart of GetSingleMenuItemDS, returning one transport item or Nothing.
    ''' </summary>
    <WebMethod(Description:="Get a MenuItem as a transport object")> _
    Public Function GetSingleMenuItemOBJ(ByVal IDMenuItem As Integer) As BrivaVan.Transport.MenuItem
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetSingleMenuItemOBJ(IDMenuItem)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Passes the item ID to the data layer and returns the Integer it gives back. A refused
    ''' authentication also returns 0.
    ''' </summary>
    <WebMethod(Description:="Get the menu by a menu item")> _
    Public Function GetMenuBarByMenuItem(ByVal MenuItemID As Integer) As Integer
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuBarByMenuItem(MenuItemID)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Returns the data layer's DataSet for the given MenuBarID, or Nothing when authentication
    ''' fails.
    ''' </summary>
    <WebMethod(Description:="Get the menu link information for a specific menu")> _
    Public Function GetMenuLinkDetailsDS(ByVal MenuBarID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.GetMenuLinkDetailsDS(MenuBarID)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

    ''' <summary>
    ''' Passes itemID and portalID to the data layer's ReadMenu and returns its DataSet. Like the
    ''' other readers, it returns Nothing instead of a fault when authentication is refused.
    ''' </summary>
    <WebMethod(Description:="Read a specific menu")> _
    Public Function ReadMenu(ByVal itemID As Integer, ByVal portalID As Integer) As DataSet
        If Authenticater() Then
            Try
                SetConnection()
                Return objHub.MenuBar.ReadMenu(itemID, portalID)
            Catch exWebService As Exception
                ' Instantiating a SoapException Class  
                Throw (New SoapException(exWebService.Message, SoapException.ServerFaultCode))
            End Try
        Else

        End If
    End Function

End Class

End Namespace
