' An ASP.NET server control that shows an image, optionally inside an anchor whose mouse handlers
' swap the image source between up, over and down pictures. The properties only store values;
' OnPreRender reads them and builds the markup as literal child controls. Implementing
' IPostBackEventHandler lets a postback aimed at this control raise RollOver_Command, with the
' parent as sender. Name has to be set before prerender, because the client script and element ids
' are built from it.
Option Explicit On 
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BrivaVan

Namespace beldaVan.Control
    Public Class RollOver
        Inherits System.Web.UI.Control
        Implements System.Web.UI.IPostBackEventHandler

        ''' <summary>
        ''' Raised only through OnCommand; the sender passed is the parent control, not this
        ''' control.
        ''' </summary>
        Public Event RollOver_Command As System.EventHandler

        Private _NavigateURL As String = ""
        Private _CssClass As String = ""
        Private _ImageUp As String = ""
        Private _ImageDown As String = ""
        Private _ImageOver As String = ""
        Private _ImageDisable As String = ""
        Private _Name As String = ""
        Private _AltText As String = ""
        ''' <summary>
        ''' Defaults to False, so unless Enable is set no anchor is built and the disabled image is
        ''' shown if one was given.
        ''' </summary>
        Private _Enable As Boolean

        ''' <summary>
        ''' The value is written verbatim into the href attribute.
        ''' </summary>
        Public Property NavigateURL() As String
            Get
                If _NavigateURL.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _NavigateURL
            End Get
            Set(ByVal Value As String)
                _NavigateURL = Value
            End Set
        End Property
        Public Property CssClass() As String
            Get
                If _CssClass.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _CssClass
            End Get
            Set(ByVal Value As String)
                _CssClass = Value
            End Set
        End Property
        ''' <summary>
        ''' Used as the initial image source when enabled or when no disabled image exists, and
        ''' restored on mouse up and mouse out.
        ''' </summary>
        Public Property ImageUp() As String
            Get
                If _ImageUp.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _ImageUp
            End Get
            Set(ByVal Value As String)
                _ImageUp = Value
            End Set
        End Property
        Public Property ImageDown() As String
            Get
                If _ImageDown.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _ImageDown
            End Get
            Set(ByVal Value As String)
                _ImageDown = Value
            End Set
        End Property
        Public Property ImageOver() As String
            Get
                If _ImageOver.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _ImageOver
            End Get
            Set(ByVal Value As String)
                _ImageOver = Value
            End Set
        End Property
        ''' <summary>
        ''' Shown only when Enable is False and this value is non-empty.
        ''' </summary>
        Public Property ImageDisable() As String
            Get
                If _ImageDisable.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _ImageDisable
            End Get
            Set(ByVal Value As String)
                _ImageDisable = Value
            End Set
        End Property
        ''' <summary>
        ''' Suffix of the element ids Link_&lt;Name&gt; and Image_&lt;Name&gt;; the inline handlers
        ''' look up Image_&lt;Name&gt; to change its src.
        ''' </summary>
        Public Property Name() As String
            Get
                If _Name.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property
        Public Property AltText() As String
            Get
                If _AltText.GetTypeCode = TypeCode.DBNull Then Return "" Else Return _AltText
            End Get
            Set(ByVal Value As String)
                _AltText = Value
            End Set
        End Property
        Public Property Enable() As Boolean
            Get
                Return _Enable
            End Get
            Set(ByVal Value As Boolean)
                _Enable = Value
            End Set
        End Property

        ''' <summary>
        ''' The event argument is ignored; every postback raises the command with EventArgs.Empty.
        ''' </summary>
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
            OnCommand(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Overridable so a subclass can intercept the command before or instead of raising the
        ''' event.
        ''' </summary>
        Protected Overridable Sub OnCommand(ByVal e As System.EventArgs)
            RaiseEvent RollOver_Command(Parent, e)
        End Sub

        ''' <summary>
        ''' Markup is produced here as LiteralControl children rather than in Render, so the
        ''' children are created on each prerender.
        ''' </summary>
        Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
            MyBase.OnPreRender(e)
            Dim nHTML As String = ""
            Dim IHTML As String

            ' Without a name the handlers could not address the image, so only an HTML comment is
            ' emitted and no image at all.
            If _Name.Length = 0 Then
                'Render html comment 
                'since there is no name in NN version of rollover 
                Me.Controls.Add(New LiteralControl("<!-- Rollover requires the name porperty to function correctly -->"))
            Else

                Try
                    If _Enable Then
                        ' A CssClass alone does not produce an anchor; at least one image or the
                        ' URL must be set.
                        If _ImageUp.Length = 0 And _ImageDown.Length = 0 And _ImageOver.Length = 0 And _NavigateURL.Length = 0 Then
                            nHTML = ""
                        Else
                            nHTML = "<a "
                            ' With Option Strict not on, the Integer Length converts to a Boolean,
                            ' so any non-zero length counts as True.
                            If _CssClass.Length Then nHTML &= "class=""" & _CssClass.ToString & """ "
                            If _NavigateURL.Length Then nHTML &= "href=""" & _NavigateURL.ToString & """ "
                            If _ImageUp.Length Then
                                ' Mouse up and mouse out both reset to the up image, so leaving
                                ' the link after pressing restores the normal picture.
                                nHTML &= "onMouseUp=""Image_" & _Name.ToString & ".src='" & _ImageUp.ToString & "'; return true;"" "
                                nHTML &= "onMouseOut=""Image_" & _Name.ToString & ".src='" & _ImageUp.ToString & "'; return true;"" "
                            End If
                            If _ImageOver.Length Then
                                nHTML &= "onMouseOver=""Image_" & _Name.ToString & ".src='" & _ImageOver.ToString & "'; return true;"" "
                            End If
                            If _ImageDown.Length Then
                                nHTML &= "onMouseDown=""Image_" & _Name.ToString & ".src='" & _ImageDown.ToString & "'; return true;"" "
                            End If
                            If _Name.Length Then
                                nHTML &= "ID=""Link_" & _Name.ToString & """ Name=""Link_" & _Name.ToString & """>"
                            Else
                                nHTML &= ">"
                            End If
                        End If
                    End If
                    ' Not applies to each operand separately. Example: Enable False and
                    ' ImageDisable "d.gif" gives src d.gif; Enable True gives the ImageUp branch
                    ' instead.
                    If Not _ImageDisable.Length = 0 And Not _Enable Then
                        IHTML = "<img src=""" & _ImageDisable.ToString & """ border=0"
                        If _AltText.Length Then IHTML &= " alt=""" & _AltText.ToString & """"
                        If _Name.Length Then
                            IHTML &= " ID=""Image_" & _Name.ToString & """ Name=""Image_" & _Name.ToString & """>"
                        Else
                            IHTML &= ">"
                        End If
                    Else
                        ' Reached when enabled, or when disabled with no disabled image, in which
                        ' case the up image is shown without an anchor.
                        IHTML = "<img src=""" & _ImageUp.ToString & """ border=0"
                        If _AltText.Length Then IHTML &= " alt=""" & _AltText.ToString & """"
                        If _Name.Length Then
                            IHTML &= " ID=""Image_" & _Name.ToString & """ Name=""Image_" & _Name.ToString & """>"
                        Else
                            IHTML &= ">"
                        End If
                    End If

                    ' nHTML stays empty when disabled or when no image or URL was given.
                    If nHTML.Length = 0 Then
                        'Render only the img tag if no ANCHOR  is 
                        'required 
                        Me.Controls.Add(New LiteralControl(IHTML))
                    Else
                        ' Three separate literals render in order, so the anchor wraps the image.
                        Me.Controls.Add(New LiteralControl(nHTML))
                        Me.Controls.Add(New LiteralControl(IHTML))
                        Me.Controls.Add(New LiteralControl("</a>"))
                    End If
                Catch Ex As Exception
                    ' Children are added only after both strings are built, so a failure before
                    ' that leaves the control with no output and the error is only published with
                    ' context details.
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex, AdditionalInfo.SetInfo(Context))
                End Try
            End If
        End Sub
    End Class
End Namespace
