' A form for editing a hyperlink, where the type combo and the link text both choose which imlHTML
' image picHTML shows: index 0 for web, 1 for FTP and 2 for mail. Hyperlink returns the text with
' a scheme prefix picked from the combo text. Setting Hyperlink sets the image first and then the
' text, which raises TextChanged and may set the image again.
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Namespace Helpers
Public Class Link
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Combo values not listed here, such as "HTTP", leave the current image as it is.
    ''' </summary>
    Private Sub cboType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.ValueChanged
        Select Case cboType.Text
            Case "HTML"
                picHTML.Image = imlHTML.Images(0)
            Case "FTP"
                picHTML.Image = imlHTML.Images(1)
            Case "MAIL"
                picHTML.Image = imlHTML.Images(2)
            Case Else :
        End Select
    End Sub

    Public Property Hyperlink() As String
        Get
            If txtLink.Text.IndexOf("://") > -1 Then
                Return txtLink.Text
            Else
                Select Case cboType.Text
                    Case "HTML", "HTTP"
                        Return "http://" & txtLink.Text
                    Case "FTP"
                        Return "ftp://" & txtLink.Text
                    Case "MAIL"
                        Return "mailto:" & txtLink.Text
                    Case Else :
                End Select

            End If
            ' Reached only when the combo text matches none of the listed types.
            Return Nothing
        End Get
        Set(ByVal Value As String)
            If Value.ToLower.StartsWith("ftp://") Or Value.ToLower.StartsWith("ftps://") Then
                picHTML.Image = imlHTML.Images(1)
            ElseIf Value.ToLower.StartsWith("mailto://") Then
                picHTML.Image = imlHTML.Images(2)
            Else
                picHTML.Image = imlHTML.Images(0)
            End If
            txtLink.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Text with no recognised prefix keeps the previous image, so a picture chosen through the
    ''' combo stays while a bare address is typed.
    ''' </summary>
    Private Sub txtLink_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLink.TextChanged
        If txtLink.Text.ToLower.StartsWith("ftp://") Or txtLink.Text.ToLower.StartsWith("ftps://") Then
            picHTML.Image = imlHTML.Images(1)
        ElseIf txtLink.Text.ToLower.StartsWith("mailto://") Then
            picHTML.Image = imlHTML.Images(2)
        ElseIf txtLink.Text.ToLower.StartsWith("http://") Or txtLink.Text.ToLower.StartsWith("https://") Then
            picHTML.Image = imlHTML.Images(0)
        End If
    End Sub
End Class
End Namespace
