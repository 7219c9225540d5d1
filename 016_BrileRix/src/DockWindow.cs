/*
 * Dual COM interface for a docked window, callable through both its vtable and IDispatch.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual), Guid("BB79DAE8-C77C-4BFC-B56A-D1B293C11EC1"), ComImport]
    public partial interface DockWindow
    {
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        /// <summary>
        /// RelativeDockWindow is marshalled as a VARIANT. When a caller omits it, interop passes a
        /// missing-argument value and the control receives no reference window.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void Dock([In] DockWindowPositionConstants Position, [MarshalAs(UnmanagedType.Struct), In, Optional] object RelativeDockWindow);
        [DispId(14), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Activate();
        /// <summary>
        /// A parameterized property getter hidden from object browsers. For a given dock state, it
        /// returns the window's position as a DockWindowPositionConstants value.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        DockWindowPositionConstants get_RelativeDockPosition(DockWindowDockStateConstants DockState);
        [DispId(29), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Drag();
    }
}
