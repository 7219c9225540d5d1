Imports System.IO
Imports beldaVan.Service.Interface
Imports Xunit

' Window > Workspace: the document views open, one entry each.
Public Class WorkspaceTests

    <Fact>
    Public Sub AViewClosedByTheProgramLeavesTheWorkspace()
        Dim master As Master = MasterTests.Start()
        Try
            Dim entries As Integer = master.mnuWorkspace.Items.Count
            ' File > New opens the new hub's view; its dialog cancelled, the view closes itself.
            Using MasterTests.AnswerDialog(Sub(f) CType(f, NewHub).cmdCancel.PerformClick())
                master.mnuNew.PerformClick()
            End Using

            Assert.Equal(entries, master.mnuWorkspace.Items.Count)
            Assert.Equal(0, CType(MasterTests.Field("_hashObjects").GetValue(master), Hashtable).Count)
        Finally
            File.Delete(CStr(MasterTests.Field("_OpenFile").GetValue(master)))
            MasterTests.Close(master)
        End Try
    End Sub

End Class
