' The property view (dock window "dsProps"): shows the object selected in the Hub Explorer and asks for a refresh when a value is changed.
Public Class Props
    Inherits System.Windows.Forms.Form

    Public Event RefreshTree(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean)

    Friend WithEvents propertyGrid As System.Windows.Forms.PropertyGrid

    Public Sub New()
        MyBase.New()
        propertyGrid = New System.Windows.Forms.PropertyGrid
        propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(propertyGrid)
        Me.Text = "Properties"
    End Sub

    Public Sub Clear()
        propertyGrid.SelectedObject = Nothing
    End Sub

    Private Sub propertyGrid_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles propertyGrid.PropertyValueChanged
        Dim objData As Object = propertyGrid.SelectedObject
        RaiseEvent RefreshTree(False, objData, False)
    End Sub

End Class
