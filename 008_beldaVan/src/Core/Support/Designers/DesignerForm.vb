Namespace Core.Support.Designers

    ''' <summary>
    ''' A dialog that FormEditor shows to edit one property value: it is given the current and the
    ''' original value and hands back the new one when closed with OK.
    ''' </summary>
    Public Interface DesignerForm
        Property oldValue() As Object
        ReadOnly Property newValue() As Object
        Property originalValue() As Object
        Property minSize() As Integer
        Property maxSize() As Integer
    End Interface

    ''' <summary>
    ''' A DesignerForm that can also turn a stored ID into the text shown for it.
    ''' </summary>
    Public Interface DesignerFormReader
        Inherits DesignerForm
        Function ReadData(ByVal ID As Integer) As String
    End Interface

End Namespace
