' Stand-in for NetRix: the event arguments of the HTML editor (navigation, loading, key and mouse operations).
Imports Comzept.Genesis.NetRix.WebEditing.Elements

Namespace Events

    Public Enum KeyEventType
        SYSKEYDOWN
        SYSKEYPRESS
    End Enum

    Public Enum MouseEventType
        MOUSE_UP
        CLICK
    End Enum

    ''' <summary>Raised before the editor follows a link in the page; Cancel keeps the current document.</summary>
    Public Class BeforeNavigateEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal url As String)
            Me.Url = url
        End Sub

        Public ReadOnly Property Url() As String
    End Class

    ''' <summary>Raised before a document is loaded: its URL, or "" for HTML loaded directly.</summary>
    Public Class LoadEventArgs
        Inherits EventArgs

        Public Sub New(ByVal url As String)
            Me.Url = url
        End Sub

        Public ReadOnly Property Url() As String
    End Class

    ''' <summary>A key operation in the editor and the element at the caret.</summary>
    Public Class HtmlKeyEventArgs
        Inherits EventArgs

        Public Sub New(ByVal eventType As KeyEventType, ByVal key As Keys, ByVal asciiCharacter As Char, ByVal elementUnderPointer As IElement)
            Me.EventType = eventType
            Me.Key = key
            Me.AsciiCharacter = asciiCharacter
            Me.ElementUnderPointer = elementUnderPointer
        End Sub

        Public ReadOnly Property EventType() As KeyEventType
        ''' <summary>The key with its modifiers (Keys.B Or Keys.Control for Ctrl+B).</summary>
        Public ReadOnly Property Key() As Keys
        Public ReadOnly Property AsciiCharacter() As Char
        Public ReadOnly Property ElementUnderPointer() As IElement
    End Class

    ''' <summary>A mouse operation in the editor and the element under the pointer.</summary>
    Public Class HtmlMouseEventArgs
        Inherits EventArgs

        Public Sub New(ByVal eventType As MouseEventType, ByVal elementUnderPointer As IElement)
            Me.EventType = eventType
            Me.ElementUnderPointer = elementUnderPointer
        End Sub

        Public ReadOnly Property EventType() As MouseEventType
        Public ReadOnly Property ElementUnderPointer() As IElement
    End Class

    Public Delegate Sub BeforeNavigateEventHandler(ByVal sender As Object, ByVal e As BeforeNavigateEventArgs)
    Public Delegate Sub LoadEventHandler(ByVal sender As Object, ByVal e As LoadEventArgs)
    Public Delegate Sub HtmlKeyEventHandler(ByVal sender As Object, ByVal e As HtmlKeyEventArgs)
    Public Delegate Sub HtmlMouseEventHandler(ByVal sender As Object, ByVal e As HtmlMouseEventArgs)
End Namespace
