/*
 * Wrapper for the commands-list ActiveX control. It has the same shape as the categories list:
 * extern InternalCall members that the runtime routes to the COM object. The event source is
 * _ICustomizeCommandsListEvents, and the type library flags it as creatable, licensed and a
 * control.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ComImport, ComSourceInterfaces("BrileRix._ICustomizeCommandsListEvents\0\0"), Guid("F1B0ECFD-58BB-4530-8EF4-EDCEA3E99BB2"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None)]
    public class CustomizeCommandsListClass : ICustomizeCommandsList, CustomizeCommandsList, _ICustomizeCommandsListEvents_Event
    {
        /// <summary>
        /// Assigns the font by value under the standard font dispatch id -512.
        /// </summary>
        [DispId(-512), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        /// <summary>
        /// Standard About-box id -552.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void About();
        /// <summary>
        /// Standard Refresh id -550; attribute order does not matter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        public virtual extern void Refresh();
    }
}
