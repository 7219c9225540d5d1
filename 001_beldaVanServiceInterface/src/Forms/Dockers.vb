' Wraps a dock-studio control so forms can be shown as dock windows or document windows, found by
' name and reused instead of duplicated. It also keeps a hashtable from data objects to document
' windows, so opening the same data again brings its existing window forward. In
' AddDocuCollection, an unknown object gets a new document window with a GUID name. The data is
' loaded through the form's OpenData, AddFormHandlers is raised and the window is recorded in the
' hash. RemoveDocuCollection only drops the hash entry and hands the window back. ParentMaster
' must be assigned before any create or add call, because each of them reads
' ParentMaster.LoadingApp.
Option Strict Off
Option Explicit On
Imports BrileRix.DockWindowPositionConstants
Imports BrileRix
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports System.Windows.Forms
Namespace Forms
    Public Class Dockers

        ''' <summary>
        ''' Keys are data objects (matched by the Hashtable's key equality) and values are their
        ''' DocumentWindowForm instances.
        ''' </summary>
        Private _DocuHash As Hashtable
        ''' <summary>
        ''' Raised once a form has opened its data, so listeners can attach handlers;
        ''' RemoveFormHandlers is the matching detach signal.
        ''' </summary>
        Event AddFormHandlers(ByRef aForm As Container)
        Event RemoveFormHandlers(ByRef aForm As Container)
        Public Property DocuHash() As Hashtable
            Get
                DocuHash = _DocuHash
            End Get
            Set(ByVal Value As Hashtable)
                _DocuHash = Value
            End Set
        End Property
        ''' <summary>
        ''' Each create or add call shows this window unless LoadingApp is set, so nothing is shown
        ''' during startup.
        ''' </summary>
        Public ParentMaster As Master
        Public dsMain As AxBrileRix.AxDockStudio

        Sub New(ByRef aMain As AxBrileRix.AxDockStudio)
            MyBase.New()
            dsMain = aMain
            _DocuHash = New Hashtable

        End Sub

        ''' <summary>
        ''' Linear scan of the dock windows by Name; when nothing matches, the function result is
        ''' never assigned and stays False.
        ''' </summary>
        Public Function IsDockExist(ByVal DockingName As String) As Boolean
            Dim aDock As DockWindowForm
            For Each aDock In dsMain.DockWindows
                If aDock.Name = DockingName Then
                    IsDockExist = True
                    Exit Function
                End If
            Next
        End Function

        ''' <summary>
        ''' Returns False and changes nothing when no dock window has that name.
        ''' </summary>
        Public Function SetDockTitle(ByVal DockingName As String, ByVal TitleWindow As String) As Boolean
            Dim aDock As DockWindowForm
            For Each aDock In dsMain.DockWindows
                If aDock.Name = DockingName Then
                    aDock.Caption = TitleWindow
                    SetDockTitle = True
                    Exit Function
                End If
            Next
        End Function

        Public Function IsDocuExist(ByVal DocuName As String) As Boolean
            Dim aDocu As DocumentWindowForm
            For Each aDocu In dsMain.DocumentWindows
                If aDocu.Name = DocuName Then
                    IsDocuExist = True
                    Exit Function
                End If
            Next
        End Function

        ''' <summary>
        ''' A new dock window is added with aForm only when the name is unknown. On a repeat call,
        ''' the existing window is reused, and aForm is hidden and attached only if that window has
        ''' no form. For example, a second call with name "Tree" returns the first window and leaves
        ''' the first form in place. Caption and visibility are reapplied in both cases.
        ''' </summary>
        Public Function createDockWindow(ByVal aForm As Form, ByVal DockingName As String, Optional ByVal Activate As Boolean = False, _
                                        Optional ByVal Caption As String = "", Optional ByVal keyImage As String = "", _
                                        Optional ByVal ForceDock As DockWindowPositionConstants = CType(4, DockWindowPositionConstants)) _
                                        As DockWindowForm
            Dim aDockingPanel As DockWindowForm
            Try
                If Not IsDockExist(DockingName) Then
                    aDockingPanel = dsMain.DockWindows.AddForm(DockingName, Caption, , aForm)
                Else
                    aDockingPanel = dsMain.DockWindows.Item(DockingName)
                    ' Hidden because aForm may not end up hosted anywhere when the existing window
                    ' already holds a form.
                    aForm.Visible = False
                    If aDockingPanel.Form Is Nothing Then
                        aDockingPanel.Form = aForm
                    End If
                End If
                aDockingPanel.Caption = Caption
                aDockingPanel.Visible = Activate
                If Not ParentMaster.LoadingApp Then ParentMaster.Show()
            Catch ex As Exception
                Throw
            End Try
            Return aDockingPanel
        End Function

        ''' <summary>
        ''' Same create-or-reuse rule as createDockWindow, applied to document windows keyed by
        ''' DocuName.
        ''' </summary>
        Public Function createDocuWindow(ByVal aForm As System.Windows.Forms.Form, ByVal DocuName As String, _
                                        Optional ByVal Visible As Boolean = False, Optional ByVal Caption As String = "") As DocumentWindowForm
            Dim aDocuWindow As DocumentWindowForm
            Try
                If Not IsDocuExist(DocuName) Then
                    aDocuWindow = dsMain.DocumentWindows.AddForm(DocuName, Caption, , aForm)
                Else
                    aDocuWindow = dsMain.DocumentWindows.Item(DocuName)
                    aForm.Visible = False
                    If aDocuWindow.Form Is Nothing Then
                        aDocuWindow.Form = aForm
                    End If
                End If
                aDocuWindow.Caption = Caption
                aDocuWindow.Visible = Visible
                If Not ParentMaster.LoadingApp Then ParentMaster.Show()
            Catch ex As Exception
                Throw
            End Try
            Return aDocuWindow
        End Function

        ''' <summary>
        ''' Returns the window showing objData. When reusing an existing window, objForm is set to
        ''' Nothing through ByRef, which tells the caller its new form was not used. OverriteCurrent
        ''' skips the reuse check and lets the entry for lastObject be dropped first.
        ''' </summary>
        Public Function AddDocuCollection(ByRef objForm As Container, ByRef AppEvents As AppEvent, ByRef objData As Object, ByVal Title As String, _
                                        Optional ByVal lastObject As Object = Nothing, Optional ByVal OverriteCurrent As Boolean = False) As BrileRix.DocumentWindowForm
            Dim aDocuWindow As BrileRix.DocumentWindowForm

            Try
                ' And evaluates both sides; the reuse branch needs objData known and
                ' OverriteCurrent False.
                If _DocuHash.ContainsKey(objData) And Not OverriteCurrent Then
                    aDocuWindow = CType(_DocuHash(objData), BrileRix.DocumentWindowForm)
                    Try
                        aDocuWindow.Activate()
                        objForm = Nothing
                    Catch aExc As Exception
                        _DocuHash.Remove(objData)
                        GoTo Unloadex
                    End Try
                    Return aDocuWindow
                End If
Unloadex:
                ' Only the hash entry and handlers for lastObject are removed; its window is not
                ' closed here.
                If OverriteCurrent And lastObject IsNot Nothing Then
                    If _DocuHash.ContainsKey(lastObject) Then
                        aDocuWindow = _DocuHash(lastObject)
                        RaiseEvent RemoveFormHandlers(aDocuWindow.Form)
                        _DocuHash.Remove(lastObject)
                    End If
                End If
                ' Kept hidden until OpenData and handler wiring finish, then shown.
                objForm.Visible = False
                ' The name is unique for each call, so IsDocuExist does not return an existing
                ' window.
                aDocuWindow = createDocuWindow(objForm, "Form" & System.Guid.NewGuid().ToString(), True, Title)
                aDocuWindow.Tag = objData
                ' If OpenData throws, no handlers or hash entry are added and the error is passed
                ' to the caller, even though the window already exists.
                objForm.OpenData(objData, AppEvents)
                RaiseEvent AddFormHandlers(objForm)
                ' An existing entry for objData is replaced by the new window.
                _DocuHash(objData) = aDocuWindow
                objForm.Visible = True

                If Not ParentMaster.LoadingApp Then ParentMaster.Show()
            Catch ex As Exception
                aDocuWindow = Nothing
                Throw
            End Try
            Return aDocuWindow
        End Function

        ''' <summary>
        ''' Returns True and passes the window out through docuWindow when objData is tracked.
        ''' Otherwise it returns False, which is the default result. Any exception is swallowed and
        ''' also gives False. The window itself is left open.
        ''' </summary>
        Public Function RemoveDocuCollection(ByRef objData As Object, Optional ByRef docuWindow As BrileRix.DocumentWindowForm = Nothing) As Boolean

            Try
                If _DocuHash.ContainsKey(objData) Then
                    docuWindow = CType(_DocuHash(objData), BrileRix.DocumentWindowForm)
                    _DocuHash.Remove(objData)
                    Return True
                End If

            Catch ex As Exception

            End Try

        End Function

    End Class

End Namespace
