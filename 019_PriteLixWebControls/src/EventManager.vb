' Holds, for one client-side object, a list of script handlers per event name and renders them as
' RegisterEvent calls. AttachEvent and IsAttachedEvent lowercase the event name before using it as
' a key, so "OnLoad" and "onload" share one list. ClientEvents calls _Render once per manager
' while writing its script block.
Option Strict On
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.UI

Public Class EventManager

    ''' <summary>
    ''' Maps the lowercased event name to an ArrayList of handler expressions, kept in the order
    ''' they were attached.
    ''' </summary>
    Private registerEvents As Hashtable = New Hashtable

    Friend Sub _Render(ByVal output As HtmlTextWriter, ByVal clientobjectname As String)
        'Renders the object/event pairs into script lines:  window.RegisterEvent("onload", InitializePage);  

        Dim i As Integer = 0
        Dim x As Integer = 0

        Dim eventnames As ArrayList
        Dim _event As String
        Dim handlers As ArrayList
        Dim handler As String

        ' Hashtable Keys and Values enumerate in matching order, so index i pairs an event with
        ' its own list; events come out in hashtable order, not attach order. Handler text is
        ' written unquoted as script: AttachEvent("OnLoad", "Init") renders
        ' window.RegisterEvent("onload", Init);
        eventnames = New ArrayList(Me.registerEvents.Keys)
        handlers = New ArrayList(Me.registerEvents.Values)

        Dim evl As New ArrayList

        For i = 0 To eventnames.Count - 1
            _event = CType(eventnames(i), String)
            evl = CType(handlers(i), ArrayList)
            For x = 0 To evl.Count - 1

                handler = CType(evl(x), String)
                output.Write(vbCrLf & vbTab & clientobjectname & ".RegisterEvent(""" & _event & """, " & handler & ");")
            Next
        Next

    End Sub

    Public Sub AttachEvent(ByVal eventname As String, ByVal scripthandler As String)
        Dim handlers As ArrayList = New ArrayList
        Dim key As String

        key = eventname.ToLower
        If Me.registerEvents.ContainsKey(key) = False Then
            handlers.Add(scripthandler)
            Me.registerEvents.Add(key, handlers)
        Else
            handlers = CType(Me.registerEvents.Item(key), ArrayList)
            ' The handler match is case-sensitive, so attaching the same handler twice changes
            ' nothing, but "init" and "Init" are both kept.
            If handlers.Contains(scripthandler) = False Then
                handlers.Add(scripthandler)
                Me.registerEvents(key) = handlers
            End If
        End If

    End Sub

    Public Function IsAttachedEvent(ByVal eventname As String, ByVal scripthandler As String) As Boolean
        Dim handlers As ArrayList = New ArrayList
        Dim key As String

        key = eventname.ToLower
        If Me.registerEvents.ContainsKey(key) = False Then
            Return False
        Else
            handlers = CType(Me.registerEvents.Item(key), ArrayList)
            If handlers.Contains(scripthandler) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class
