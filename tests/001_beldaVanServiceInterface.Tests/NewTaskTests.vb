Imports beldaVan.Service.Interface
Imports Xunit

' The task dialog (a task list's New Task) reads a task library and lists the task classes in it.
Public Class NewTaskTests

    <Fact>
    Public Sub LibraryDeclaringInterfacesListsItsTaskClass()
        ' The factory library declares interfaces (types without a base type) beside its built-in task class.
        Using form As New NewTask
            form.Show()
            ' A task with a stored file is read again from that file when Locate is pressed.
            form.theTask.TaskFile = GetType(beldaVan.Factory.Task.Task).Assembly.Location
            form.tabMain.SelectedTab = form.pageClass
            form.cmdLocate.PerformClick()

            Dim listed As Object = Assert.Single(form.cboClass.Items)
            Assert.Equal("beldaVan.Factory.Task.BlankTask", CType(listed, Collection.TaskClass).Fullname)
        End Using
    End Sub

End Class
