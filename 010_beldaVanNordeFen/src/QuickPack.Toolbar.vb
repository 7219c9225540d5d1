' Dispatches toolbar clicks by tool key to the form's operation methods. It also opens a browser
' lookup for the pack identified by the GUID label's Tag, and shows an error message with the
' address to visit by hand if the browser cannot be launched.
Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region "Private Members"
#End Region
#Region "Public Members"
#End Region


#Region "Custom Code"
    Private Sub tblMain_ToolClick(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles tblMain.ToolClick

        With e.Tool
            ' Keys not listed here fall through and do nothing. Several keys share one handler:
            ' "Resloved" and "Ignore" both ignore, while "Replace" and "Drop" both drop.
            Select Case .Key

                Case "AutoAlter"

                    Me.AutoAlterOperation()

                Case "Resloved"

                    Me.IgnoreOperation()

                Case "Ignore"

                    Me.IgnoreOperation()

                Case "Alter"

                    Me.AlterOperation()

                Case "Drop"

                    Me.DropOperation()

                Case "Replace"

                    Me.DropOperation()

                Case "IgnoreAll"

                    Me.IgnoreAllOperation()

                Case "DropAll"

                    Me.DropAllOperation()

            End Select
        End With

    End Sub


    Private Sub lblGUID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGUID.Click
        Try
            ' The label's Tag supplies the pack ID appended to the query string.
            Process.Start("http://www.vendor-portal.example/go.aspx?PAGE=PackLookup&QPID=" & Me.lblGUID.Tag)
        Catch ex As Exception
            ' If composing the message with the Tag fails as well, the inner handler shows a
            ' generic message without the pack ID.
            Try
                MessageBox.Show("Error trying to launch browser to website" & ControlChars.Cr & "you can validate pack by going to: http://www.vendor-portal.example/go.aspx?PAGE=Pack&QPID=" & Me.lblGUID.Tag, "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex2 As Exception
                MessageBox.Show("Error trying to launch browser to website" & ControlChars.Cr & "you can validate pack by going to: http://www.vendor-portal.example/go.aspx?PAGE=Pack", "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Try

    End Sub
#End Region
End Class
