' The document window opened per tree node: hosts the worker view pView and hands its events on to the main window.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class Container
    Inherits System.Windows.Forms.Form

    Public Event RequestOwner(ByRef OwnerWindow As System.Windows.Forms.IWin32Window)
    Public Event RefreshTree(ByVal ForceSave As Boolean, ByRef objData As Object, ByVal SkipTree As Boolean)
    Public Event CloseMe(ByRef objData As Object)
    Public Event DeleteMe(ByRef objData As Object)
    Public Event SetCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean)
    Public Event ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)

    Friend WithEvents objView As pView
    Private objData As Object

    Public Sub New()
        MyBase.New()
        objView = New pView
        objView.TopLevel = False
        objView.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        objView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(objView)
        objView.Visible = True
    End Sub

    ''' <summary>
    ''' Shows obj in the worker view; status messages of the view go to AppEvents.
    ''' </summary>
    Public Function OpenData(ByRef obj As Object, ByRef AppEvents As AppEvent) As Boolean
        objData = obj
        Me.Text = objView.Text
        objView.objAppEvents = AppEvents
        Return objView.LoadData(obj, False)
    End Function

    Public Sub RefreshData()
        Try
            objView.LoadData(objData, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    Public Function SendMessage(ByVal aCommand As String) As Boolean
        Return objView.SendMessage(aCommand)
    End Function

    Private Sub objView_RequestOwner(ByRef OwnerWindow As System.Windows.Forms.IWin32Window) Handles objView.RequestOwner
        RaiseEvent RequestOwner(OwnerWindow)
    End Sub

    Private Sub objView_RefreshTree(ByVal ForceSave As Boolean, ByRef obj As Object, ByVal SkipTree As Boolean) Handles objView.RefreshTree
        RaiseEvent RefreshTree(ForceSave, obj, SkipTree)
    End Sub

    Private Sub objView_CloseMe() Handles objView.CloseMe
        RaiseEvent CloseMe(objData)
    End Sub

    Private Sub objView_DeleteMe() Handles objView.DeleteMe
        RaiseEvent DeleteMe(objData)
    End Sub

    Private Sub objView_SendCaptionBar(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal ShowMessageBox As Boolean, ByVal aCaption As String, ByVal aButtons As System.Windows.Forms.MessageBoxButtons, ByVal anIcon As System.Windows.Forms.MessageBoxIcon, ByVal Sticky As Boolean) Handles objView.SendCaptionBar
        RaiseEvent SetCaptionBar(aTitle, type, ShowMessageBox, aCaption, aButtons, anIcon, Sticky)
    End Sub

    Private Sub objView_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles objView.ProgressEvent
        RaiseEvent ProgressEvent(Record, aMessage, Total, Cancel)
    End Sub

End Class
