' Declares the server controls that the Group module uses for its group list, group editing, item
' list, paging and item editing areas. Every field is Protected WithEvents, so ASP.NET assigns
' each from a control with a matching ID, and other parts of this partial class can attach
' handlers with Handles clauses. The file holds no logic of its own.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpContext
Imports System.Web
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports beldaVan
Imports beldaVan.Collection
Imports System.Data.SqlClient


Namespace BrivaVan.Manage

Partial Class Group
    Inherits beldaVan.PortalModuleControl

#Region "Grouping"

    '''***************************************************************************
    '''* Grouping 'group listing' related controls
    '''***************************************************************************
#Region "Member Variable Declaration"


    ''' <summary>
    ''' Each name in a comma-separated declaration becomes a separate field of the stated type;
    ''' nothing is created here, so a field stays Nothing until the page framework assigns it.
    ''' </summary>
    Protected WithEvents updateGroup, cancelGroup As ImageButton
    Protected WithEvents ItemITitle, lblItemCount, ItemCount, curItemSort, lblNoItem_1 As Label
    Protected WithEvents FirstIbutton, PrevIbutton, NextIbutton, LastIbutton As ImageButton
    Protected WithEvents updateItem, cancelItem As ImageButton

    '''***************************************************************************
    '''* Grouping 'current groupID' related controls
    '''***************************************************************************
    Protected WithEvents pageIndex, pageCount, curGroupID, curItemID As Label
    ''' <summary>
    ''' HtmlTable and HtmlTableRow run on the server, and setting Visible to False stops their
    ''' markup from rendering at all.
    ''' </summary>
    Protected WithEvents tblInfo, tblGroupList As HtmlTable
    Protected WithEvents IsInfo, NoInfo As HtmlTableRow
    Protected WithEvents tblGroupEdit, tblItemList, pageItem, tblItemEdit As HtmlTable
    '''***************************************************************************
    '''* Grouping 'Detail group related controls'
    '''***************************************************************************
    Protected WithEvents gShowHeader, gShowImage, gAutoActivate As CheckBox
    ''' <summary>
    ''' TextBox.Text is always a string, so numeric settings read from these boxes must be parsed
    ''' before use.
    ''' </summary>
    Protected WithEvents gCellPadding, gCellSpacing As TextBox
    Protected WithEvents gCssHighlight, gAltColor1, gAltColor2 As beldaVan.Support.CssControl
    Protected WithEvents gCssName, gCssDesc, gCssImage As beldaVan.Support.CssControl
    Protected WithEvents gNameField, gNameWidth As TextBox
    Protected WithEvents gDescField, gDescWidth As TextBox
    '''***************************************************************************
    '''* Grouping 'Detail item related controls'
    '''***************************************************************************

    Protected WithEvents iHighlightCSS, iCssName As beldaVan.Support.CssControl
#End Region


#End Region

End Class

End Namespace
