/*
 * Wrapper class for a dock window form. Its extern members forward to the COM object, and its
 * events come through _IDockWindowFormEvents. It carries no TypeLibType flags, so unlike the
 * controls the type library marks it neither creatable nor licensed.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("310EEDFC-5702-4506-AD99-52837106D325"), ComSourceInterfaces("BrileRix._IDockWindowFormEvents\0\0"), ClassInterface(ClassInterfaceType.None)]
    public partial class DockWindowFormClass : IDockWindowForm, DockWindowForm, _IDockWindowFormEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-801)]
        public virtual extern void Delete();
        /// <summary>
        /// Dock, Activate and the getter use the same ids (8, 14, 0x15 = 21) as the DockWindow
        /// interface. Late-bound calls therefore reach the same members whichever type the caller
        /// holds.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Dock([In] DockWindowPositionConstants Position, [Optional, MarshalAs(UnmanagedType.Struct), In] object RelativeDockWindow);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)]
        public virtual extern void Activate();
        /// <summary>
        /// Hidden parameterized getter, keyed by a dock state.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x15)]
        public virtual extern DockWindowPositionConstants get_RelativeDockPosition(DockWindowDockStateConstants DockState);
        /// <summary>
        /// 0x1d is 29, matching Drag on DockWindow.
        /// </summary>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Drag();
    }
}
