' Dialog for editing one text value for a designer through the DesignerForm interface. The caller
' loads the text through oldValue, sets the baseline through originalValue and may cap length
' through maxSize. The textbox drives a character-count title and enables revert only while its
' text differs from the baseline. OK copies the textbox into newValue, while Cancel leaves it as
' the empty string it starts with.
#Region " Namespace Imports "

Imports System.Windows.Forms

#End Region

#Region " Namespace "

Namespace Core.Support.Designers.Forms


#End Region

#Region " Class Declarations "

    Public Partial Class EditText : Inherits System.Windows.Forms.Form : Implements beldaVan.Core.Support.Designers.DesignerForm

#End Region

#Region " Private Declarations "

        ''' <summary>
        ''' _oValue holds the loaded text, _nValue the accepted result (set only by OK), and _rValue
        ''' the baseline that revert restores and compares against.
        ''' </summary>
        Private _oValue As String = ""
        Private _nValue As String = ""
        Private _rValue As String = ""

#End Region

#Region " Public Properties "

        Public Property oldValue() Implements beldaVan.Core.Support.Designers.DesignerForm.oldValue
            Get
                Return _oValue
            End Get
            Set(ByVal Value)
                ' Showing the text raises TextChanged when it differs from the box, which
                ' refreshes the title and revert state.
                _oValue = Value.ToString
                txtData.Text = _oValue
            End Set
        End Property

        ''' <summary>
        ''' Passes straight through to the textbox limit; a limit of 0 is shown in the title as
        ''' unlimited.
        ''' </summary>
        Public Property maxSize() As Integer Implements beldaVan.Core.Support.Designers.DesignerForm.maxSize
            Get
                Return txtData.MaxLength
            End Get
            Set(ByVal Value As Integer)
                txtData.MaxLength = Value
            End Set
        End Property

        Public ReadOnly Property newValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.newValue
            Get
                Return _nValue
            End Get
        End Property

#End Region

#Region " Procedures "

#Region " Form "

        Private Sub EditText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        End Sub

        Public Property minSize() As Integer Implements beldaVan.Core.Support.Designers.DesignerForm.minSize
            Get
            End Get
            Set(ByVal Value As Integer)
            End Set
        End Property
        Public Property originalValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.originalValue
            Get
                Return _rValue
            End Get
            Set(ByVal Value As Object)
                _rValue = Value

                ' Revert state is recomputed here because setting the baseline alone raises no
                ' TextChanged; StrComp returns 0 only for equal strings.
                If StrComp(txtData.Text, _rValue) = 0 Then
                    cmdRevert.Enabled = False
                Else
                    cmdRevert.Enabled = True
                End If
            End Set
        End Property

        Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            txtData.Text = _rValue

        End Sub

        Private Sub txtData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.TextChanged

            ' Example: 12 characters with a limit of 40 gives "Property Assistant 12 characters
            ' (40 allowed)".
            If Me.txtData.MaxLength = 0 Then
                PropertyTitle.Text = "Property Assistant " & Me.txtData.TextLength & " characters (unlimited)"
            Else
                PropertyTitle.Text = "Property Assistant " & Me.txtData.TextLength & " characters (" & Me.txtData.MaxLength & " allowed)"
            End If

            If StrComp(txtData.Text, _rValue) = 0 Then
                cmdRevert.Enabled = False
            Else
                cmdRevert.Enabled = True
            End If
        End Sub

        Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

            ' Get the contents of the textbox, and pass the value back to the tag designer which should show graphically 
            _nValue = txtData.Text

            ' Setting DialogResult closes a form shown with ShowDialog and reports OK to the
            ' caller.
            Me.DialogResult = DialogResult.OK

        End Sub

        Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

            Me.DialogResult = DialogResult.Cancel

        End Sub

#End Region

        Private Sub cmdRevert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevert.Click

            ' Restoring the baseline raises TextChanged, which disables this button again.
            txtData.Text = _rValue

        End Sub

        Private Sub chkWrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWrap.CheckedChanged

            ' Wrapping changes only the display; the text itself is unchanged.
            Me.txtData.WordWrap = Me.chkWrap.Checked

        End Sub
    End Class

#End Region

#Region " End Namespace "

End Namespace

#End Region
