Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI.Controls.OfficeTaskPane
Imports Xceed.SmartUI
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class AppTasks
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Nothing to reset; the pane holds only the fixed Service Tasks group.
    ''' </summary>
    Friend Sub Clear()

    End Sub

End Class
