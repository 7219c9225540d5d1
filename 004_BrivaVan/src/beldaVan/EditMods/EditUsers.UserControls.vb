Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace beldaVan.EditMods
    ' *********************************************************************************
    ' Name:			EditUsers
    ' Description:  Edit User Administration Module
    ' *********************************************************************************
    Partial Class EditUsers
        Inherits beldaVan.PortalModuleControl

#Region "User Controls"

        'Grid Pager


        'Pager Definitions ( Grid Browser )
        'Pager Definitions

        ' --- Added properties ---

        ' ----------------------------
        ' Role Management Fields
        ' ----------------------------

        'User Message Control

        'Join Dates

        'User Information Bar

        'Manage Roles

        'Add/Edit Role Pane

        'User Variables

        'Find By

        'Toolbar Options

        'User / Guest Search


        'Administration Form Variables

        ' --- Added email ---


#End Region

    End Class
End Namespace
