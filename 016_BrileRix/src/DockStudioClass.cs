/*
 * Wrapper for the main docking-host ActiveX control. Its extern InternalCall members run on the
 * COM object, and its events arrive through _IDockStudioEvents. The class is partial, so members
 * may be spread across declarations.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._IDockStudioEvents\0\0"), Guid("9E4AA864-FF2D-4168-A2D5-908F0137D376"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ComImport]
    public partial class DockStudioClass : IDockStudio, DockStudio, _IDockStudioEvents_Event
    {
        /// <summary>
        /// Font put by value under standard id -512.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
        public virtual extern void let_Font([MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp"), In] IFontDisp ppVal);
        /// <summary>
        /// AlignToParent is dispatched under id 17 and takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(17)]
        public virtual extern void AlignToParent();
        /// <summary>
        /// Standard About-box id -552.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        public virtual extern void About();
    }
}
