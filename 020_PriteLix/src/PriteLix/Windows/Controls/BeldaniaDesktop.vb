' Declares two enums: view choices for content, index and search, and help layout styles with a
' none value.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel.Design
Imports System.Data.SqlClient


Namespace PriteLix.Windows.Controls

    Public Enum VisStyle
        ShowContent
        ShowIndex
        ShowSearch
    End Enum

    Public Enum HelpStyles
        ShowToolbar
        ShowTabs
        ShowNone = -1
    End Enum

End Namespace
