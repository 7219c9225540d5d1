/*
 * Declares a COM-imported interface through which managed code assigns a stdole.IFontDisp font to
 * an unmanaged style object.
 */
namespace BrileRix
{
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, GuidAttribute("51C4FB01-A347-4CAF-845E-4388CDBA9D8E"), DefaultMember("_Default"), TypeLibType((short) 0x10d0)]
    public interface ICommandBarStyle
    {
        /// <summary>
        /// The font crosses as an interface pointer, and the COM object handles the assignment.
        /// </summary>
        [SpecialName, DispId(-512), MethodImpl(MethodImplOptions.InternalCall)]
        void let_Font([MarshalAs(UnmanagedType.Interface), In, ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
}
