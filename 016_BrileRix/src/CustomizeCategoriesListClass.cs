/*
 * Runtime-callable wrapper for an ActiveX control that the type library marks as creatable and
 * licensed. The class is ComImport and every member is extern with InternalCall, so the CLR
 * forwards each call to the underlying COM object and no managed code runs. With
 * ClassInterfaceType.None, callers go through the implemented interfaces. Events come through the
 * source interface named in ComSourceInterfaces, a null-separated list ending in a double null.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using stdole;

    [ComImport, ComSourceInterfaces("BrileRix._ICustomizeCategoriesListEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), Guid("9DDFF34E-73CD-4E59-A49F-BB09E045321C"), ClassInterface(ClassInterfaceType.None)]
    public class CustomizeCategoriesListClass : ICustomizeCategoriesList, CustomizeCategoriesList, _ICustomizeCategoriesListEvents_Event
    {
        /// <summary>
        /// DispId -512 is the standard font property; the let_ prefix marks a by-value property put
        /// rather than a by-reference set.
        /// </summary>
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        /// <summary>
        /// -552 is the standard About-box dispatch id.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void About();
        /// <summary>
        /// -550 is the standard Refresh dispatch id.
        /// </summary>
        [DispId(-550), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Refresh();
    }
}
