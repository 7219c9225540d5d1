' Declares the server-side fields of a portal module control that inherits PortalModuleControl:
' several drop-down lists, text boxes, link buttons, a label, a file input and a custom file
' control. Each control field is declared WithEvents, so Handles clauses can bind to its events.
' Three fields are set when the instance is created: itemId, portalModule and SysHash.
#Region " Imports "
Option Explicit On 
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Imports PriteLix.Connections
Imports PriteLix.Support
Imports PriteLix.Support.String
Imports PriteLix.Support.Format
Imports PriteLix.Support.SQL
Imports PriteLix.Support.Files
Imports PriteLix.Support.Objects
Imports PriteLix.Common
Imports PriteLix.cache

Imports Infragistics.WebUI.UltraWebTab
Imports Infragistics.WebUI.Shared
Imports BrivaVan.Data.Security

Imports beldaVan.Core
Imports BrivaVan.Data
#End Region 

Namespace beldaVan.EditMods

    Partial Public Class EditFaces : Inherits PortalModuleControl
#Region " Web Form Designer Generated Code "

        Private itemId As Integer = 0
        Private Const Modules As Integer = 1
        Private ResultCount As Integer
        Dim objUtils As PriteLix.Support.DBConvertNulls
        ''' <summary>
        ''' Holds a reference to this same instance, typed as the base PortalModuleControl.
        ''' </summary>
        Private portalModule As PortalModuleControl = Me


        ''' <summary>
        ''' ASP.NET assigns a protected field like this when its name matches a control ID in the
        ''' markup that inherits this class; otherwise it stays Nothing.
        ''' </summary>
        Protected WithEvents btnUpload As System.Web.UI.WebControls.Button
        Protected WithEvents mdFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents curFacePath As System.Web.UI.WebControls.DropDownList
        Protected WithEvents updateFaceGroup As System.Web.UI.WebControls.LinkButton
        Protected WithEvents FaceGroups As System.Web.UI.WebControls.DropDownList


        'Required by the Web Form Designer
        'Do not modify the following code with the code editor.  Use Design view instead.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        ''' <summary>
        ''' The body is empty, but VB runs the field initializers here for each new instance, after
        ''' the base constructor.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

        ''' <summary>
        ''' Starts as a new, empty Hashtable for each control instance.
        ''' </summary>
        Dim SysHash As New Hashtable
        Protected WithEvents fgFocus As System.Web.UI.WebControls.DropDownList
        Protected WithEvents fgSkinsID As System.Web.UI.WebControls.DropDownList
        Protected WithEvents fbMasterFaceID As System.Web.UI.WebControls.DropDownList

        Protected WithEvents ModTypes As System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' Typed as the project's own beldaVan.Control.FileControl rather than a standard web
        ''' control.
        ''' </summary>
        Protected WithEvents fbLayoutSrc As beldaVan.Control.FileControl
        Protected WithEvents fgIName As System.Web.UI.WebControls.TextBox
        Protected WithEvents fgTitle As System.Web.UI.WebControls.TextBox
        Protected WithEvents fgFilePath As System.Web.UI.WebControls.TextBox
        Protected WithEvents fgDescription As System.Web.UI.WebControls.TextBox
        Protected WithEvents fgRelease As System.Web.UI.WebControls.DropDownList
        Protected WithEvents btnFlush As System.Web.UI.WebControls.LinkButton
        Protected WithEvents labelString As System.Web.UI.WebControls.Label
        ''' <summary>
        ''' An HtmlInputFile posts its file only when the enclosing form uses multipart/form-data
        ''' encoding.
        ''' </summary>
        Protected WithEvents FileUpload As System.Web.UI.HtmlControls.HtmlInputFile
        Protected WithEvents btnClose As System.Web.UI.WebControls.LinkButton
    End Class
End Namespace
