/*
 * Describes the COM interface of a popup menu bar to the .NET runtime. Managed code reads the
 * bar's identity, size, location and controls, sets its name, tag and enabled state, resets it,
 * and reaches its style, behaviour and command objects. Its member list matches the popup bar
 * interface, but its Style and Behaviour return the popup menu bar types.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// ComImport leaves every call to the COM object behind this Guid. The base interface's members are
/// declared again because only members listed here get slots.
/// </summary>
[ComImport]
[Guid("76FF4807-A21D-40C0-BF2A-31C3F0280C9A")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarPopupMenuBar_v1_0 : CommandBar_v1_0
{
/// <summary>
/// DispId 0 makes _Default the object's default value for late-bound callers, as DefaultMember
/// states.
/// </summary>
[DispId(0)]
object _Default { [TypeLibFunc((short) 64)][MethodImpl(MethodImplOptions.InternalCall)][DispId(0)][return: MarshalAs(UnmanagedType.Struct)] get; [TypeLibFunc((short) 64)][param: In][param: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(0)] set; }
[DispId(-800)]
string Name { [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)][return: MarshalAs(UnmanagedType.BStr)] get; [param: In][param: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)] set; }
[DispId(1)]
string ID { [MethodImpl(MethodImplOptions.InternalCall)][DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }
[DispId(2)]
int Index { [MethodImpl(MethodImplOptions.InternalCall)][DispId(2)] get; }
[DispId(3)]
CommandBarTypeConstants Type { [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)] get; }
/// <summary>
/// The getter precedes the setter here; slots follow that order, so reordering the accessors would
/// misroute calls.
/// </summary>
[DispId(-514)]
bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)][DispId(-514)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(-514)] set; }
[DispId(4)]
Size Size { [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(5)]
Point Location { [MethodImpl(MethodImplOptions.InternalCall)][DispId(5)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(6)]
ICommandBars_v1_0 CommandBars { [TypeLibFunc((short) 1024)][MethodImpl(MethodImplOptions.InternalCall)][DispId(6)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(7)]
IDockStudio_v1_0 DockStudio { [TypeLibFunc((short) 1024)][MethodImpl(MethodImplOptions.InternalCall)][DispId(7)][return: MarshalAs(UnmanagedType.Interface)] get; }
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
void Reset();

[DispId(9)]
object Tag { [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)][return: MarshalAs(UnmanagedType.Struct)] get; [param: In][param: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)] set; }
[DispId(11)]
ICommandBarControls_v1_0 Controls { [MethodImpl(MethodImplOptions.InternalCall)][DispId(11)][return: MarshalAs(UnmanagedType.Interface)] get; }
/// <summary>
/// Visible is read-only, so the bar cannot be shown or hidden through this interface.
/// </summary>
[DispId(10)]
bool Visible { [MethodImpl(MethodImplOptions.InternalCall)][DispId(10)] get; }
[DispId(12)]
CommandBarPopupMenuBarStyle Style { [MethodImpl(MethodImplOptions.InternalCall)][DispId(12)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(13)]
CommandBarPopupMenuBarBehaviour Behaviour { [MethodImpl(MethodImplOptions.InternalCall)][DispId(13)][return: MarshalAs(UnmanagedType.Interface)] get; }
/// <summary>
/// Command shares DispId 100 with the menu bar's Dock; dispatch IDs are resolved per interface.
/// </summary>
[DispId(100)]
Command_v1_0 Command { [MethodImpl(MethodImplOptions.InternalCall)][DispId(100)][TypeLibFunc((short) 1024)][return: MarshalAs(UnmanagedType.Interface)] get; }
}
}
