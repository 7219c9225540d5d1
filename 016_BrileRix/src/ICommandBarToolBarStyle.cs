/*
 * Declares a COM-imported interface through which managed code assigns a font to an unmanaged
 * toolbar style object.
 */
namespace BrileRix
{
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, GuidAttribute("5F458A53-A742-4E6E-953E-57CF9C98B9C3"), TypeLibType((short) 0x10d0), DefaultMember("_Default")]
    public interface ICommandBarToolBarStyle
    {
        /// <summary>
        /// The font is marshaled as an interface pointer, and the COM object carries out the call.
        /// </summary>
        [SpecialName, DispId(-512), MethodImpl(MethodImplOptions.InternalCall)]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
}
