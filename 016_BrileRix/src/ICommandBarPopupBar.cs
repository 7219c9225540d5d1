/*
 * Declares a COM interface for a popup bar whose only own member is Reset, at dispatch ID 8.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("8EBC5D9D-2835-4217-A85E-7A7350517DA0")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarPopupBar : CommandBar
{
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
void Reset();
}
}
