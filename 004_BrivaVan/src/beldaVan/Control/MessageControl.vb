Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.ComponentModel

Namespace beldaVan.Control
    ''' <summary>
    ''' HtmlTable that shows one message as a single row: an optional icon cell and a text cell
    ''' holding a hyperlink, with the table's CLASS attribute chosen from the message type. The row
    ''' is built only in OnPreRender, so text, type and the other properties must be set before the
    ''' page reaches prerender.
    ''' </summary>
    Public Class MessageControl
        Inherits HtmlControls.HtmlTable
        Implements Interfaces.MessageInterface

        Private _SetClass As Boolean = True
        Public Property SetClass() As String
            Get
                Return _SetClass
            End Get
            Set(ByVal Value As String)
                _SetClass = Value
            End Set
        End Property
        ''' <summary>
        ''' CSS class written to the table's CLASS attribute when the message type is Error. The
        ''' Warning, Success and Info classes below work the same way for their own types.
        ''' </summary>
        Private _ErrorClass As String = "errorMessage"
        Property ErrorClass() As String
            Get
                Return _ErrorClass
            End Get
            Set(ByVal Value As String)
                _ErrorClass = Value
            End Set
        End Property
        Private _WarningClass As String = "warningMessage"
        Property WarningClass() As String
            Get
                Return _WarningClass
            End Get
            Set(ByVal Value As String)
                _WarningClass = Value
            End Set
        End Property
        Private _SuccessClass As String = "successMessage"
        Property SuccessClass() As String
            Get
                Return _SuccessClass
            End Get
            Set(ByVal Value As String)
                _SuccessClass = Value
            End Set
        End Property
        Private _InfoClass As String = "infoMessage"
        Property InfoClass() As String
            Get
                Return _InfoClass
            End Get
            Set(ByVal Value As String)
                _InfoClass = Value
            End Set
        End Property
        ''' <summary>
        ''' Written into the icon cell's width when the icon cell is rendered. It has no effect on
        ''' the image's own size.
        ''' </summary>
        Private _IconSize As Short = 16
        Property IconSize() As Short
            Get
                Return _IconSize
            End Get
            Set(ByVal Value As Short)
                _IconSize = Value
            End Set
        End Property
        ''' <summary>
        ''' When True, the icon URL is built from ImageURL plus "icons/" and a file name picked by
        ''' message type, and IconFile is ignored. When False, IconFile is used instead, and the
        ''' icon cell appears only if IconFile is non-empty.
        ''' </summary>
        Private _AutoIcon As Boolean = True
        Property AutoIcon() As Boolean
            Get
                Return _AutoIcon
            End Get
            Set(ByVal Value As Boolean)
                _AutoIcon = Value
            End Set
        End Property
        ''' <summary>
        ''' Only read when AutoIcon is False. It is assigned to the icon link as given, without the
        ''' ImageURL prefix.
        ''' </summary>
        Private _IconFile As String = ""
        Property IconFile() As String
            Get
                Return _IconFile
            End Get
            Set(ByVal Value As String)
                _IconFile = Value
            End Set
        End Property
        ''' <summary>
        ''' One target shared by the text link and the icon link. When empty, neither link gets a
        ''' NavigateUrl.
        ''' </summary>
        Private _NavigateURL As String = ""
        Property NavigateURL() As String
            Get
                Return _NavigateURL
            End Get
            Set(ByVal Value As String)
                _NavigateURL = Value
            End Set
        End Property
        ''' <summary>
        ''' Prefix for the automatic icons. If it is still empty at prerender, it is filled from
        ''' Context.Items and kept in the field, so later prerenders reuse that value.
        ''' </summary>
        Private _ImageURL As String = ""
        Property ImageURL() As String
            Get
                Return _ImageURL
            End Get
            Set(ByVal Value As String)
                _ImageURL = Value
            End Set
        End Property
        ''' <summary>
        ''' An empty message hides the control and leaves the previous text and type in place. A
        ''' Nothing message raises NullReferenceException at the Length check.
        ''' </summary>
        Public Sub setMessage(ByVal aMessage As String, Optional ByVal typMessage As TypMessages = TypMessages.Information) Implements Interfaces.MessageInterface.setMessage
            If aMessage.Length = 0 Then
                Me.Visible = False
            Else
                Me.Visible = True
                _TextMessage = aMessage
                _MessageType = typMessage
            End If
        End Sub
        ''' <summary>
        ''' Same as the first overload, but it also shows or hides an outer HTML element together
        ''' with this control. A Nothing container is skipped.
        ''' </summary>
        Public Sub setMessage(ByVal aMessage As String, ByVal typMessage As TypMessages, ByRef container As HtmlControl) Implements Interfaces.MessageInterface.setMessage
            If aMessage.Length = 0 Then
                Me.Visible = False
                If container IsNot Nothing Then container.Visible = False
            Else
                Me.Visible = True
                If container IsNot Nothing Then container.Visible = True
                _TextMessage = aMessage
                _MessageType = typMessage
            End If
        End Sub
        ''' <summary>
        ''' Same as the HtmlControl overload, for a WebControl container.
        ''' </summary>
        Public Sub setMessage(ByVal aMessage As String, ByVal typMessage As TypMessages, ByRef container As WebControls.WebControl) Implements Interfaces.MessageInterface.setMessage
            If aMessage.Length = 0 Then
                Me.Visible = False
                If container IsNot Nothing Then container.Visible = False
            Else
                Me.Visible = True
                If container IsNot Nothing Then container.Visible = True
                _TextMessage = aMessage
                _MessageType = typMessage
            End If
        End Sub

        ''' <summary>
        ''' Used both as the link text and as its tooltip. If it is empty at prerender, the control
        ''' hides itself even after setMessage made it visible.
        ''' </summary>
        Private _TextMessage As String = ""
        Public Property TextMessage() As String Implements Interfaces.MessageInterface.TextMessage
            Get
                Return _TextMessage
            End Get
            Set(ByVal Value As String)
                _TextMessage = Value
            End Set
        End Property
        ''' <summary>
        ''' If the value matches none of the four cases in OnPreRender, no CLASS attribute is added
        ''' and the icon link gets neither an image URL nor a tooltip.
        ''' </summary>
        Private _MessageType As TypMessages
        Public Property MessageType() As TypMessages Implements Interfaces.MessageInterface.MessageType
            Get
                Return _MessageType
            End Get
            Set(ByVal Value As TypMessages)
                _MessageType = Value
            End Set
        End Property
        ''' <summary>
        ''' Example: Warning type, AutoIcon True, ImageURL "img/" and the default classes. The
        ''' result is CLASS="warningMessage", an icon cell 16 wide showing img/icons/warn.gif with
        ''' tooltip "Warning", then a left-aligned text cell. The row is added after the base
        ''' prerender has run.
        ''' </summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim row As New HtmlTableRow
            Dim tc As HtmlTableCell
            Dim imgLink As New WebControls.HyperLink
            Dim nameLink As New WebControls.HyperLink

            If _TextMessage <> "" Then
                If _NavigateURL <> "" Then nameLink.NavigateUrl = _NavigateURL
                If _ImageURL.Length = 0 Then
                    ' Plain string concatenation of two request-scoped items. If either item is
                    ' missing, it contributes nothing to the prefix.
                    _ImageURL = Context.Items("System.Address") & Context.Items("Common.ImageURL")

                End If

                nameLink.Text = _TextMessage
                nameLink.ToolTip = _TextMessage
                ' There is no Case Else, so an unlisted type falls through with no styling and no
                ' automatic icon.
                Select Case _MessageType
                    Case TypMessages.Error
                        Me.Attributes.Add("CLASS", _ErrorClass)
                        imgLink.ToolTip = "Error"
                        If _AutoIcon Then imgLink.ImageUrl = _ImageURL & "icons/error.gif"
                    Case TypMessages.Information
                        Me.Attributes.Add("CLASS", _InfoClass)
                        imgLink.ToolTip = "Information"
                        If _AutoIcon Then imgLink.ImageUrl = _ImageURL & "icons/info.gif"
                    Case TypMessages.Success
                        Me.Attributes.Add("CLASS", _SuccessClass)
                        imgLink.ToolTip = "Success"
                        If _AutoIcon Then imgLink.ImageUrl = _ImageURL & "icons/success.gif"
                    Case TypMessages.Warning
                        Me.Attributes.Add("CLASS", _WarningClass)
                        imgLink.ToolTip = "Warning"
                        If _AutoIcon Then imgLink.ImageUrl = _ImageURL & "icons/warn.gif"
                End Select

                ' The icon cell is added whenever AutoIcon is on, even with an empty IconFile.
                ' With AutoIcon off, a non-empty IconFile is required.
                If _IconFile <> "" Or _AutoIcon Then
                    tc = New HtmlTableCell
                    tc.Align = "Center"
                    tc.VAlign = "Top"
                    tc.Width = _IconSize
                    If Not _AutoIcon Then imgLink.ImageUrl = _IconFile

                    ' Copies the target already set on the text link, so both links lead to the
                    ' same place. It stays empty when NavigateURL is empty.
                    imgLink.NavigateUrl = nameLink.NavigateUrl
                    tc.Controls.Add(imgLink)
                    row.Controls.Add(tc)
                End If
                ' The text cell is always added, after the icon cell when there is one, so the
                ' icon sits on the left.
                tc = New HtmlTableCell
                tc.Align = "Left"
                tc.VAlign = "Middle"
                tc.Controls.Add(nameLink)
                row.Controls.Add(tc)

                Me.Controls.Add(row)
            Else
                Me.Visible = False
            End If
        End Sub

    End Class

End Namespace
