' Declares the fields of an ASP.NET page-editing control built on PortalModuleControl: helper
' objects, five ArrayLists named for page regions, and controls declared WithEvents, including
' buttons, image buttons, a list box, drop-down lists, labels, panels, hyperlinks and an
' Infragistics UltraWebTab. The WithEvents declarations let Handles clauses bind event handlers to
' these controls. Option Strict Off permits late binding and implicit narrowing conversions in
' this class. Neither the constructor nor InitializeComponent contains any statements, so the only
' setup at construction is the field initializer that stores Me.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Mail
Imports System.Web.UI.WebControls

Imports PriteLix.SupportModule.Base.PortalModule
Imports PriteLix.SupportModule.Base.Users
Imports PriteLix.SupportModule.Base.Files
Imports PriteLix.SupportModule.Base.Portals
Imports PriteLix.SupportModule.Base.Releases

Imports PriteLix.HttpModule
Imports PriteLix.cssBELDANIA
Imports PriteLix.SupportForm
Imports Infragistics.WebUI.UltraWebTab
Imports BrivaVan
Imports PriteLix.TextEditor
Imports beldaVan.Support
Imports beldaVan.Control
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.EditMods

    Partial Public Class EditPage
        Inherits PortalModuleControl

        ''' <summary>
        ''' Dim at class level declares private fields; the Integer starts at 0 and the object
        ''' fields start as Nothing until something assigns them.
        ''' </summary>
        Dim mvarPit As Integer
        Dim objUtils As PriteLix.Support.DBConvertNulls
        Dim objControlUtils As beldaVan.Support.DropDowns
        ''' <summary>
        ''' The initializer runs as part of construction and keeps a reference to this same
        ''' instance, typed as the base class, so base members can be reached through it.
        ''' </summary>
        Private portalModule As PortalModuleControl = Me
        ''' <summary>
        ''' One statement declares all five lists; each is Nothing until an ArrayList is created for
        ''' it, so calling Add first would throw a NullReferenceException.
        ''' </summary>
        Protected leftList, contentList, headerList, footerList, rightList As ArrayList

        ''' <summary>
        ''' ASP.NET fills a code-behind field when its name matches a control ID in the markup, so
        ''' renaming any of these fields requires the matching ID to change too.
        ''' </summary>
        Protected WithEvents SystemMSG2 As Panel
        ''' <summary>
        ''' The sync buttons come in pairs, one Face and one All for each name stem.
        ''' </summary>
        Protected WithEvents syncStatusFace As Button
        Protected WithEvents syncStatusAll As Button
        Protected WithEvents syncMenuFace As Button
        Protected WithEvents syncMenuAll As Button
        Protected WithEvents syncFaceAll As Button
        Protected WithEvents syncSkinFace As Button
        Protected WithEvents syncSkinAll As Button
        Protected WithEvents syncCLeftFace As Button
        Protected WithEvents syncCLeftAll As Button
        Protected WithEvents syncCCenterFace As Button
        Protected WithEvents syncCCenterAll As Button
        Protected WithEvents syncCRightFace As Button
        Protected WithEvents syncCRightAll As Button
        Protected WithEvents syncSHeaderFace As Button
        Protected WithEvents syncSHeaderAll As Button
        Protected WithEvents syncSLeftFace As Button
        Protected WithEvents syncSLeftAll As Button
        Protected WithEvents syncSCenterFace As Button
        Protected WithEvents syncSCenterAll As Button
        Protected WithEvents syncSRightFace As Button
        Protected WithEvents syncSRightAll As Button
        Protected WithEvents syncSFooterFace As Button
        Protected WithEvents syncSFooterAll As Button
        Protected WithEvents syncCFooterFace As Button
        Protected WithEvents syncCFooterAll As Button
        Protected WithEvents syncCHeaderFace As Button
        Protected WithEvents syncCHeaderAll As Button
        Protected WithEvents syncPopupFace As Button
        Protected WithEvents syncPopupAll As Button
        Protected WithEvents PageViewBtn As ImageButton
        Protected WithEvents PageList As ListBox
        Protected WithEvents PageUpBtn As ImageButton
        Protected WithEvents PageDownBtn As ImageButton
        Protected WithEvents PageEditBtn As ImageButton
        Protected WithEvents curModuleID As Label
        Protected WithEvents PageAddBtn As ImageButton
        Protected WithEvents PageLayout As HyperLink
        Protected WithEvents SystemMSG1 As Panel
        Protected WithEvents PageReleaseBtn As ImageButton
        Protected WithEvents PageDeleteBtn As ImageButton
        Protected WithEvents updatePage As Button
        Protected WithEvents cancelPage As Button
        Protected WithEvents editPopupBar As Button
        Protected WithEvents titlePortalID As Label
        Protected WithEvents titleRelease As Label
        Protected WithEvents helpImage As HyperLink
        Protected WithEvents curSelect As Label
        Protected WithEvents pAutoKeyword As DropDownList
        Protected WithEvents PageTypes As DropDownList
        Protected WithEvents editSkinBar As Button
        Protected WithEvents editFaceBar As Button
        Protected WithEvents editMenuBar As Button
        Protected WithEvents editStatusBar As Button
        Protected WithEvents editPanelBar As Button
        Protected WithEvents editTitleBar As Button
        Protected WithEvents tabPage As UltraWebTab
        Protected WithEvents updateNavigate As Button

        ''' <summary>
        ''' The empty body still calls MyBase.New implicitly and runs the field initializers before
        ''' the constructor finishes.
        ''' </summary>
        Public Sub New()
        End Sub

#Region " Web Form Designer Generated Code "

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()

        End Sub

#End Region

    End Class

End Namespace
