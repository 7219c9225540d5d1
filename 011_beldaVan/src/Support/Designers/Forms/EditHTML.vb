' A dialog wraps an HTML editor control to edit a string through the DesignerForm contract. The
' caller sets oldValue to load the editor and originalValue for Revert to restore; the editor's OK
' event copies its HTML into newValue and closes with OK, while Cancel closes and leaves newValue
' unchanged.
Imports beldaVan.Core.Support

Namespace Support.Designers.Forms
Public Class EditHTML
    Implements beldaVan.Core.Support.Designers.DesignerForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' _nValue starts empty, so a cancelled dialog reports an empty newValue rather than the old
    ''' value.
    ''' </summary>
    Dim _oValue As String = ""
    Dim _nValue As String = ""
    Dim _rValue As String = ""
    Public ReadOnly Property newValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.newValue
        Get
            Return _nValue
        End Get
    End Property
    Public Property oldValue() As Object Implements beldaVan.Core.Support.Designers.DesignerForm.oldValue
        Get
            Return _oValue
        End Get
        Set(ByVal Value As Object)
            _oValue = Value.ToString
            Editor1.Value = _oValue
        End Set
    End Property

    Public Property maxSize() As Integer Implements beldaVan.Core.Support.Designers.DesignerForm.maxSize
        Get
            Return Editor1.MaxLength
        End Get
        Set(ByVal Value As Integer)
            Editor1.MaxLength = Value
        End Set
    End Property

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
            _rValue = CStr(Value)
        End Set
    End Property

    Private Sub Editor1_Cancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor1.Cancel
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Editor1_OK(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor1.OK
        ' ValueHTML, not Value, is read, so newValue holds the editor's HTML form; setting
        ' DialogResult then closes the modal form.
        _nValue = Editor1.ValueHTML
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Editor1_Revert(ByVal sender As Object, ByVal e As System.EventArgs) Handles Editor1.Revert
        ' Revert reloads _rValue, not _oValue, so it returns to originalValue even when oldValue
        ' differs.
        Editor1.Value = _rValue
    End Sub
End Class
End Namespace
