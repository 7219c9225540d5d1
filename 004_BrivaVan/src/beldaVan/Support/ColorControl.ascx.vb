' Pairs a text box with an OPColorPicker so a page can read and set a colour as six hex digits.
' Client script copies each pick into the box. The Text getter parses the box, strips alpha and
' falls back to DefaultColor, while the setter pushes a value into both the box and the picker.
' Settings live in ViewState keyed by UniqueID so they survive postbacks.
Imports Omnipotent

Namespace beldaVan.Support
    Public Class ColorControl
        Inherits System.Web.UI.UserControl

        Protected WithEvents theColor As System.Web.UI.WebControls.TextBox
        Protected WithEvents opc_fill As OPColorPicker

        Dim objPageUtils As Utilities

        ''' <summary>
        ''' An unset ViewState entry converts to False, so the pound prefix stays off unless a host
        ''' turns it on.
        ''' </summary>
        Public Property AppendPound() As Boolean
            Get
                Return ViewState(Me.UniqueID & "_AppendPound")
            End Get
            Set(ByVal Value As Boolean)
                ViewState(Me.UniqueID & "_AppendPound") = Value
            End Set
        End Property

        Public Property DefaultColor() As String
            Get
                Return ViewState(Me.UniqueID & "_DefaultColor")
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID & "_DefaultColor") = Value
            End Set
        End Property

        Public Property Text() As String
            Get
                Dim newString As String

                ' Normalising to "" keeps newString.Length below from failing when the empty-box
                ' or parse-failure path takes DefaultColor.
                If DefaultColor Is Nothing Then DefaultColor = ""

                If theColor.Text.Length = 0 Then
                    newString = DefaultColor
                Else
                    Try
                        ' FromHtml accepts forms such as "#FF0000" or "Red". Hex of the ARGB value
                        ' includes the alpha byte, so opaque red gives "FFFF0000".
                        newString = Hex(System.Drawing.ColorTranslator.FromHtml(theColor.Text).ToArgb)
                    Catch ex As Exception
                        newString = DefaultColor
                    End Try
                End If

                ' Strips alpha: 8 digits ("FFFF0000") keep the last six ("FF0000"), 7 digits lose
                ' the first, 6 pass unchanged, and any other length falls back to DefaultColor.
                Select Case newString.Length
                    Case 6
                    Case 7
                        newString = newString.Substring(1)
                    Case 8
                        newString = newString.Substring(2)
                    Case Else
                        newString = DefaultColor
                End Select

                If AppendPound = True Then
                    Return "#" & newString
                Else
                    Return newString
                End If
            End Get
            Set(ByVal Value As String)
                ' Value is expected without a pound; a non-empty one is stored in the box as "#" &
                ' Value, the form FromHtml parses.
                If Value.Length = 0 Then
                    theColor.Text = ""
                Else
                    theColor.Text = "#" & Value
                End If

                If theColor.Text.Length > 0 Then
                    beldaVan.Core.Support.Utilities.SetWebColor(theColor.Text, opc_fill.Color)
                End If

                ' DefaultColor is read at call time, so set DefaultColor before Text for the
                ' picker to receive it.
                beldaVan.Core.Support.Utilities.SetWebColor(DefaultColor, opc_fill.DefaultColor)
            End Set
        End Property


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
        End Sub

#End Region

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            opc_fill.Attributes.Add("onfocus", "drop()")
            opc_fill.Attributes.Add("oncolorpick", "document.getElementById('" & theColor.ClientID & "').value = document.getElementById('" & opc_fill.ClientID & "').value")

            If Page.IsPostBack = False Then
                opc_fill.ColorType = Omnipotent.OPColorType.ColorPicker
            End If
        End Sub


    End Class
End Namespace
