/*
 * Wrapper for the hot-key edit ActiveX control. Calls pass through extern InternalCall stubs to
 * the COM object, and events are raised through _ICustomizeHotKeysEditEvents. Unlike the list
 * controls it has no Refresh member, but it adds Assign.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ComImport, Guid("9410B31D-0BBF-461C-8A8E-F925A7843CD9"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICustomizeHotKeysEditEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    public class CustomizeHotKeysEditClass : ICustomizeHotKeysEdit, CustomizeHotKeysEdit, _ICustomizeHotKeysEditEvents_Event
    {
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
        public virtual extern void let_Font([MarshalAs(UnmanagedType.Interface), In, ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        /// <summary>
        /// Both enum arguments cross as their underlying 32-bit integers under DispId 5. Managed
        /// code does no checking, so a cast integer outside the defined members reaches the control
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
        public virtual extern void Assign(HotKeyModifierConstants KeyModifiers, HotKeyCodeConstants KeyCode);
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void About();
    }
}
