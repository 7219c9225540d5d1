' Declares the server controls of the glossary editing module as protected WithEvents fields of
' the partial EditGlossary class, which inherits beldaVan.PortalModuleControl. The declarations
' sit inside a conditional block keyed on DesignTime. That constant is set to "true" just above,
' and conditional-compilation names in Visual Basic ignore case, so the #If branch is compiled and
' the empty #Else branch is dropped. ASP.NET fills each field at run time with the control whose
' ID matches the field name. WithEvents lets members of the class attach handlers through Handles
' clauses. The fields hold no logic of their own; they are state shared across the whole partial
' class.
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports beldaVan.Glossaries
Imports beldaVan.Presentation.WebEvents
Imports beldaVan
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Data.SqlClient


#Const DesignTime = "true"

Namespace BrivaVan.EditMods

    Partial Public Class EditGlossary
        Inherits beldaVan.PortalModuleControl

#Region "Properties"

#Region " Web Form Designer Generated Code "

#End Region

        '####Start Properties
        '----Clear catch on changes to these properties
#If designTime = "true" Then
        ''' <summary>
        ''' A field whose name matches no control ID in the markup stays Nothing, so code that
        ''' touches it throws NullReferenceException; renaming a field needs the same rename of the
        ''' control ID.
        ''' </summary>
        Protected WithEvents GlossaryLinkBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents linkGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents linkGlossaryFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents linkList As System.Web.UI.WebControls.ListBox
        ''' <summary>
        ''' These tables and the rows further down are HtmlControls types, plain HTML elements
        ''' exposed to code with properties such as Visible and Rows.
        ''' </summary>
        Protected WithEvents tblItem As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents glIName As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' CssControl, and the later GlobalControl and DbCombo fields, are the portal's own control
        ''' types, so the matching control in the markup must be of that type or assignment to the
        ''' field fails.
        ''' </summary>
        Protected WithEvents glCSSHighlight As beldaVan.Support.CssControl
        Protected WithEvents glFocusType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents GlossaryReleaseAllBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossarySyncAll As System.Web.UI.WebControls.ImageButton
        Protected WithEvents gRemoveWord As System.Web.UI.WebControls.Button
        Protected WithEvents gAddWord As System.Web.UI.WebControls.Button
        Protected WithEvents GlossaryCount As System.Web.UI.WebControls.Label
        Protected WithEvents PortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents GlossaryUpBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents GlossaryDownBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lgAltTitle As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' Text set on a Label from code survives postbacks through view state, unless view state
        ''' is turned off for that control.
        ''' </summary>
        Protected WithEvents lgSort As System.Web.UI.WebControls.Label
        Protected WithEvents lgRelease As System.Web.UI.WebControls.Label
        Protected WithEvents tblTable As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents tblLink As System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents glOK As System.Web.UI.WebControls.Button
        Protected WithEvents glCancel As System.Web.UI.WebControls.Button
        Protected WithEvents glGlossaryTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents hypTree As System.Web.UI.WebControls.HyperLink
        Protected WithEvents itemFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tGlossaryID As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryType As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryTitle As System.Web.UI.WebControls.Label
        Protected WithEvents tGlossaryRelease As System.Web.UI.WebControls.Label
        Protected WithEvents GlossaryViewBtn As System.Web.UI.WebControls.ImageButton
        Protected WithEvents lgIsHome As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgGlossaryType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents lgState As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' When a server-side HtmlTableRow has Visible set to False, it is left out of the rendered
        ''' table entirely, not merely hidden by style.
        ''' </summary>
        Protected WithEvents rowList As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowFilter As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowID As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowType As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowCombo As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowTitle As System.Web.UI.HtmlControls.HtmlTableRow
        Protected WithEvents rowRelease As System.Web.UI.HtmlControls.HtmlTableRow
        ''' <summary>
        ''' An ID kept in a Label's Text comes back as a string and must be converted before numeric
        ''' use; an empty Text fails a direct integer conversion.
        ''' </summary>
        Protected WithEvents curListTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents curFilterTypeID As System.Web.UI.WebControls.Label
        Protected WithEvents glListType As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gSuggestedFlag As System.Web.UI.WebControls.TextBox
        Protected WithEvents glAlphaSelect As System.Web.UI.WebControls.DropDownList
        Protected WithEvents glIGFilter As System.Web.UI.WebControls.DropDownList
        Protected WithEvents tGlossarys As beldaVan.Control.DbCombo
        Protected WithEvents gGlossary As beldaVan.Control.DbCombo
        Protected WithEvents lgGlossary As beldaVan.Control.DbCombo
        Protected WithEvents helpImage As System.Web.UI.WebControls.HyperLink
        Protected WithEvents glPortalList As System.Web.UI.WebControls.DropDownList
        Protected WithEvents glTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents glModuleID As System.Web.UI.WebControls.Label
        Protected WithEvents glNumElements As System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' A browser posts a CheckBox only when it is ticked, so ASP.NET reads an absent value as
        ''' Checked = False.
        ''' </summary>
        Protected WithEvents glShowPaging As System.Web.UI.WebControls.CheckBox
        Protected WithEvents glGlossaryType As beldaVan.Support.GlobalControl
        Protected WithEvents glFilterType As beldaVan.Support.GlobalControl
        Protected WithEvents glForceTitle As System.Web.UI.WebControls.CheckBox
        Protected WithEvents glKeyValue As System.Web.UI.WebControls.TextBox
        Protected WithEvents glDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents glStartLocation As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents gWord As System.Web.UI.WebControls.TextBox
        Protected WithEvents gDefine As System.Web.UI.WebControls.TextBox
        Protected WithEvents gGlossaryType As beldaVan.Support.GlobalControl
        Protected WithEvents gAutoActive As System.Web.UI.WebControls.CheckBox
        ''' <summary>
        ''' A ListBox returns several selections only when its SelectionMode is Multiple; otherwise
        ''' SelectedIndex gives the single choice, or -1 when nothing is chosen.
        ''' </summary>
        Protected WithEvents gAlsoSee As System.Web.UI.WebControls.ListBox
        Protected WithEvents gPortalID As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' Once a DropDownList holds items it always reports a selected item, so SelectedIndex is
        ''' -1 only while the list is empty.
        ''' </summary>
        Protected WithEvents gRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents gTreeItem As System.Web.UI.WebControls.DropDownList
        Protected WithEvents TreeIndex As System.Web.UI.WebControls.DropDownList

#Else
    'For real compilation
#End If
#End Region


    End Class

End Namespace
