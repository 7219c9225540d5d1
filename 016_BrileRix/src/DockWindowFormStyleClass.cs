/*
 * Wrapper for a dock window form's style object.
 */
namespace BrileRix
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    /// <summary>
    /// DefaultMember names _Default as the member used when the object is accessed without a member
    /// name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("35D3A7B6-2BDC-41B2-BA36-93781E4AA185"), DefaultMember("_Default"), ComImport]
    public class DockWindowFormStyleClass : IDockWindowFormStyle, DockWindowFormStyle
    {
        /// <summary>
        /// Font assigned by value under id -512.
        /// </summary>
        [DispId(-512), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void let_Font([MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp"), In] IFontDisp ppVal);
    }
}
