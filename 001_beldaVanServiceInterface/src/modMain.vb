' Starts the program: shows a splash screen, picks a file to open from the command-line arguments,
' hands both to the shared Master form and runs it as the main window, publishing any exception.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Friend Module modMain

    Private objMaster As New beldaVan.Service.Interface.Master

    Public Sub Main(ByVal CmdArgs() As String)

        Try

            Dim strAutoOpen As String = ""

            Dim objSplash As New beldaVan.Service.Interface.Splash
            objSplash.Show()

            If CmdArgs.Length > 0 Then
                Dim i As Integer
                ' When several arguments name existing files, the last one wins; bad paths only
                ' raise a message and startup continues.
                For i = 0 To UBound(CmdArgs)
                    If IO.File.Exists(CmdArgs(i)) Then
                        strAutoOpen = CmdArgs(i)
                    Else
                        MessageBox.Show("Not a valid file: " & CmdArgs(i), "Auto-Launch", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Next
            End If

            objMaster.objSplash = objSplash

            ' Length is used as a Boolean, so an empty string leaves AutoOpen unset.
            If strAutoOpen.Length Then
                objMaster.AutoOpen = strAutoOpen
            End If

            ' Blocks until the Master form closes.
            Application.Run(objMaster)

        Catch objException As Exception
            ExceptionManager.Publish(objException)
        End Try

    End Sub

End Module
