/*
 * Wrapper for the toolbars-list ActiveX control. It is licensed and creatable, its extern members
 * are forwarded by the runtime to the COM object, and its events are sourced from
 * _ICustomizeToolBarsListEvents.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ComSourceInterfaces("BrileRix._ICustomizeToolBarsListEvents\0\0"), ClassInterface(ClassInterfaceType.None), Guid("5103A67A-109A-41BE-AE00-AC3813E68BB8")]
    public class CustomizeToolBarsListClass : ICustomizeToolBarsList, CustomizeToolBarsList, _ICustomizeToolBarsListEvents_Event
    {
        /// <summary>
        /// By-value font assignment under the standard font id -512.
        /// </summary>
        [SpecialName, DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void let_Font([In, ComAliasName("stdole.IFontDisp"), MarshalAs(UnmanagedType.Interface)] IFontDisp ppVal);
        /// <summary>
        /// Standard About-box id -552.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void About();
        /// <summary>
        /// Standard Refresh id -550.
        /// </summary>
        [DispId(-550), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Refresh();
    }
}
