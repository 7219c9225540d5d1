/*
 * Declares a COM interface for a status bar whose own members are Reset and Delete, at dispatch
 * IDs 8 and -801.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[ComImport]
[Guid("C12010E7-5B10-4852-8B01-7F43825F2827")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarStatusBar : CommandBar
{
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
void Reset();

[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(-801)]
void Delete();
}
}
