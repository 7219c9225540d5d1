/*
 * Lets managed code assign the font of a popup menu bar style through a COM interface.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[TypeLibType(4304)]
[DefaultMember("_Default")]
[Guid("1FA29181-06FA-46F4-B63E-F5EA75888294")]
public interface ICommandBarPopupMenuBarStyle
{
/// <summary>
/// As a SpecialName let_ method, the font is only written; this interface offers no getter.
/// </summary>
[MethodImpl(MethodImplOptions.InternalCall)]
[SpecialName]
[DispId(-512)]
void let_Font([In][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
}
}
