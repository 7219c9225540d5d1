/*
 * Wrapper for a dock window tab style object, with _Default as its default member. It holds two
 * font properties, each put by value.
 */
namespace BrileRix
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [Guid("C715D975-13BC-4540-BADA-FF93CB469074"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class DockWindowTabStyleClass : IDockWindowTabStyle, DockWindowTabStyle
    {
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void let_Font([MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp"), In] IFontDisp ppVal);
        /// <summary>
        /// The selected font uses its own DispId 4, separate from the standard font id -512 on the
        /// line above.
        /// </summary>
        [SpecialName, DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void let_SelectedFont([ComAliasName("stdole.IFontDisp"), MarshalAs(UnmanagedType.Interface), In] IFontDisp ppVal);
    }
}
