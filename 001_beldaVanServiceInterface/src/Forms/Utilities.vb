' Shared helper that returns the first ListView item whose Text equals the given string, or
' Nothing when none matches.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports beldaVan.PortalPacks
Namespace Forms
    Public Class Utilities

        Public Shared Function FindItems(ByRef aListview As ListView, ByVal text As String) As ListViewItem
            Dim anItem As ListViewItem

            For Each anItem In aListview.Items
                If anItem.Text = text Then
                    FindItems = anItem
                    Exit Function
                End If
            Next
        End Function

    End Class
End Namespace
