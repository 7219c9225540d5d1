/*
 * Describes a COM menu bar interface to the .NET runtime. Managed code can read and change the
 * bar's name, state, position and controls, dock or delete it, and reach its style and behaviour
 * objects. No code runs here: each call goes to the COM object through a slot or a dispatch ID, so
 * the member order and the DispId values must match the COM side.
 */
namespace BrileRix {
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// ComImport means the runtime never supplies an implementation. The members of CommandBar_v1_0 are
/// declared again below because COM interop lays out only the members an interface declares itself.
/// </summary>
[ComImport]
[Guid("CB17D228-02BD-4A11-8EEF-025AF6BA6556")]
[TypeLibType(4304)]
[DefaultMember("_Default")]
public interface ICommandBarMenuBar_v1_0 : CommandBar_v1_0
{
/// <summary>
/// DispId 0 makes _Default the value that late-bound callers get from the object itself, matching
/// DefaultMember.
/// </summary>
[DispId(0)]
object _Default { [MethodImpl(MethodImplOptions.InternalCall)][DispId(0)][TypeLibFunc((short) 64)][return: MarshalAs(UnmanagedType.Struct)] get; [param: In][param: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(0)][TypeLibFunc((short) 64)] set; }
[DispId(-800)]
string Name { [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)][return: MarshalAs(UnmanagedType.BStr)] get; [param: In][param: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(-800)] set; }
[DispId(1)]
string ID { [MethodImpl(MethodImplOptions.InternalCall)][DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }
[DispId(2)]
int Index { [MethodImpl(MethodImplOptions.InternalCall)][DispId(2)] get; }
[DispId(3)]
CommandBarTypeConstants Type { [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)] get; }
/// <summary>
/// The setter is listed before the getter, and accessors take their slots in declaration order, so
/// swapping them would misroute calls.
/// </summary>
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
object Tag { [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)][return: MarshalAs(UnmanagedType.Struct)] get; [param: In][param: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)] set; }
/// <summary>
/// Controls (DispId 11) sits ahead of Visible (DispId 10) because slots follow this order, not the
/// IDs.
/// </summary>
[DispId(11)]
ICommandBarControls_v1_0 Controls { [MethodImpl(MethodImplOptions.InternalCall)][DispId(11)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(10)]
bool Visible { [param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(10)] set; [MethodImpl(MethodImplOptions.InternalCall)][DispId(10)] get; }
/// <summary>
/// X and Y are optional VARIANTs that callers may omit; the COM side then receives them as missing.
/// </summary>
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(100)]
void Dock([In] CommandBarPositionConstants Position, [Optional][In][MarshalAs(UnmanagedType.Struct)] object X, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Y);

[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(-801)]
void Delete();

[DispId(101)]
CommandBarDockStateConstants DockState { [param: In] [MethodImpl(MethodImplOptions.InternalCall)][DispId(101)] set; [MethodImpl(MethodImplOptions.InternalCall)][DispId(101)] get; }
[DispId(12)]
CommandBarMenuBarStyle Style { [MethodImpl(MethodImplOptions.InternalCall)][DispId(12)][return: MarshalAs(UnmanagedType.Interface)] get; }
[DispId(13)]
CommandBarMenuBarBehaviour Behaviour { [MethodImpl(MethodImplOptions.InternalCall)][DispId(13)][return: MarshalAs(UnmanagedType.Interface)] get; }
}
}
