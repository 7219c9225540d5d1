' Stand-in for Xceed SmartUI: the UIStyle enumeration (visual style of a SmartUI control).
Namespace UIStyle
    ''' <summary>Visual style of a control; the stand-in draws every style the plain WinForms way.</summary>
    Public Enum UIStyle
        Office
        Office2003_Explorer
    End Enum
End Namespace
