/*
 * Describes the COM interface of a popup bar to the .NET runtime. Through it, managed code reads
 * the bar's identity, size, location, parent collections and controls, sets its name, tag and
 * enabled state, resets it, and reaches its style, behaviour and command objects. Unlike the menu
 * bar interface, visibility is read-only and there is no docking or deleting.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// The members of CommandBar_v1_0 are repeated because COM interop binds only the members an
/// interface declares itself, in the order listed.
/// </summary>
[ComImport]
[Guid("D4A0690B-B639-4942-9311-9FB94A1ED34C")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarPopupBar_v1_0 : CommandBar_v1_0
{
/// <summary>
/// Here the setter precedes the getter, the reverse of the menu bar's _Default, so each accessor
/// maps to its slot in this order.
/// </summary>
[DispId(0)]
object _Default { [param: MarshalAs(UnmanagedType.Struct)][param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(0)][TypeLibFunc((short) 64)] set; [DispId(0)][TypeLibFunc((short) 64)][return: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
[DispId(-800)]
string Name { [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)][return: MarshalAs(UnmanagedType.BStr)] get; }
[DispId(1)]
string ID { [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)][DispId(1)] get; }
[DispId(2)]
int Index { [MethodImpl(MethodImplOptions.InternalCall)][DispId(2)] get; }
[DispId(3)]
CommandBarTypeConstants Type { [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)] get; }
[DispId(-514)]
bool Enabled { [param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(-514)] set; [MethodImpl(MethodImplOptions.InternalCall)][DispId(-514)] get; }
[DispId(4)]
Size Size { [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(5)]
Point Location { [MethodImpl(MethodImplOptions.InternalCall)][DispId(5)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(6)]
ICommandBars_v1_0 CommandBars { [MethodImpl(MethodImplOptions.InternalCall)][DispId(6)][TypeLibFunc((short) 1024)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(7)]
IDockStudio_v1_0 DockStudio { [MethodImpl(MethodImplOptions.InternalCall)][DispId(7)][TypeLibFunc((short) 1024)][return: MarshalAs(UnmanagedType.Interface)] get; }
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
void Reset();

[DispId(9)]
object Tag { [param: MarshalAs(UnmanagedType.Struct)][param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)] set; [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)][return: MarshalAs(UnmanagedType.Struct)] get; }
[DispId(11)]
ICommandBarControls_v1_0 Controls { [MethodImpl(MethodImplOptions.InternalCall)][DispId(11)][return: MarshalAs(UnmanagedType.Interface)] get; }
/// <summary>
/// Visible has only a getter, so the bar cannot be shown or hidden through this interface.
/// </summary>
[DispId(10)]
bool Visible { [MethodImpl(MethodImplOptions.InternalCall)][DispId(10)] get; }
[DispId(12)]
CommandBarPopupBarStyle Style { [MethodImpl(MethodImplOptions.InternalCall)][DispId(12)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(13)]
CommandBarPopupBarBehaviour Behaviour { [MethodImpl(MethodImplOptions.InternalCall)][DispId(13)][return: MarshalAs(UnmanagedType.Interface)] get; }
/// <summary>
/// DispId 100 names Command here, while on the menu bar interface the same ID is Dock; dispatch IDs
/// are unique only within one interface.
/// </summary>
[DispId(100)]
Command_v1_0 Command { [MethodImpl(MethodImplOptions.InternalCall)][DispId(100)][TypeLibFunc((short) 1024)][return: MarshalAs(UnmanagedType.Interface)] get; }
}
}
