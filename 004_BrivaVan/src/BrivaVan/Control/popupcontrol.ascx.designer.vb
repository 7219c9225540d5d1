Option Strict On
Option Explicit On


Namespace BrivaVan.Control
'''<summary>
'''PopupControl class.
'''</summary>
Partial Public Class PopupControl

    '''<summary>
    '''PopupWin1 control.
    '''</summary>
    Protected WithEvents PopupWin1 As Global.EeekSoft.Web.PopupWin
End Class
End Namespace
