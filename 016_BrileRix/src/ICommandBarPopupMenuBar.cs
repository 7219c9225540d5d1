/*
 * Declares a COM interface for a popup menu bar whose only own member is Reset, at dispatch ID 8.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[TypeLibType(4304)]
[DefaultMember("_Default")]
[Guid("2FC7F563-9FC4-49FD-B376-32B76C42A5AB")]
public interface ICommandBarPopupMenuBar : CommandBar
{
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
void Reset();
}
}
