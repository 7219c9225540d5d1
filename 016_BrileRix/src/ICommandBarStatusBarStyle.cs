/*
 * Declares a COM-imported interface whose one call hands a font, as an interface pointer, to an
 * unmanaged style object.
 */
namespace BrileRix
{
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, GuidAttribute("E31610FC-6209-44CF-9855-E0AE6A257222"), TypeLibType((short) 0x10d0), DefaultMember("_Default")]
    public interface ICommandBarStatusBarStyle
    {
        /// <summary>
        /// The runtime forwards this call to the COM object; no managed body exists.
        /// </summary>
        [SpecialName, DispId(-512), MethodImpl(MethodImplOptions.InternalCall)]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
}
