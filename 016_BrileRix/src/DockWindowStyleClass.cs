/*
 * Wrapper for a dock window's style object, with _Default as its default member.
 */
namespace BrileRix
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [Guid("B5D88DD8-0A23-4B22-A7E3-9F12EF825E44"), DefaultMember("_Default"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class DockWindowStyleClass : IDockWindowStyle, DockWindowStyle
    {
        /// <summary>
        /// By-value font put under the standard id -512.
        /// </summary>
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void let_Font([MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp"), In] IFontDisp ppVal);
    }
}
