Option Strict On
Option Explicit On

Partial Public Class Pages

    '''<summary>
    '''designerPlaceholderDeclaration required method of Designer support - do not modify 
    '''the contents of this method with the code editor.
    '''</summary>
    Private designerPlaceholderDeclaration As Object
End Class
