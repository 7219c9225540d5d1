/*
 * Lets managed code assign the font of a popup bar style through a COM interface.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("FBC14EDE-134D-497B-8873-5F95A8DAA5C3")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarPopupBarStyle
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
