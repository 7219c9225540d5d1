/*
 * Declares a COM interface to a collection of command bars. The collection can be walked with
 * foreach, and through it callers create, look up and reorder toolbars, menu bars and status bars.
 * Each kind has an Add method that takes an optional name and visibility and a Get method that
 * takes a VARIANT index. The members suffixed _v1_0 return the _v1_0 interfaces, while the
 * unsuffixed ones return CommandBarToolBar, CommandBarMenuBar and CommandBarStatusBar.
 */
namespace BrileRix
{
    using System;
    using System.Collections;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 0x10d0), Guid("99D3BB20-C77A-488D-95E3-3949E7AAD5CB")]
    public interface ICommandBars : IEnumerable
    {
        /// <summary>
        /// The COM object hands back an IEnumVARIANT, which the custom marshaler wraps as an
        /// IEnumerator, so foreach walks the native enumerator. The new modifier hides
        /// IEnumerable.GetEnumerator so that this marshaled declaration is the one called.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        /// <summary>
        /// Both indexes are VARIANTs, so the signature accepts any number, string or object. Which
        /// values are valid is decided on the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(3)]
        void Swap([MarshalAs(UnmanagedType.Struct), In] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
        /// <summary>
        /// Omitted arguments are filled from DefaultParameterValue, so AddToolBar_v1_0() sends an
        /// empty BSTR name and Visible false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(200)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommandBarToolBar_v1_0 AddToolBar_v1_0([MarshalAs(UnmanagedType.BStr), In, Optional, DefaultParameterValue("")] string Name, [In, Optional, DefaultParameterValue(false)] bool Visible);
        [DispId(0xc9), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommandBarMenuBar_v1_0 AddMenuBar_v1_0([MarshalAs(UnmanagedType.BStr), DefaultParameterValue(""), Optional, In] string Name, [DefaultParameterValue(false), In, Optional] bool Visible);
        /// <summary>
        /// The Get methods take the index as a VARIANT, so the same call shape serves whatever key
        /// types the COM object accepts.
        /// </summary>
        [DispId(250), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommandBarToolBar_v1_0 GetToolBar_v1_0([MarshalAs(UnmanagedType.Struct), In] object Index);
        [DispId(0xfb), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommandBarMenuBar_v1_0 GetMenuBar_v1_0([MarshalAs(UnmanagedType.Struct), In] object Index);
        /// <summary>
        /// DispIds 0x12d to 0x130 are 301 to 304. The status bar members continue at 0x133 and
        /// 0x134, which are 307 and 308, so 305 and 306 are not declared in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarToolBar AddToolBar([In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] string Name, [DefaultParameterValue(false), In, Optional] bool Visible);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarMenuBar AddMenuBar([In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Name, [Optional, In, DefaultParameterValue(false)] bool Visible);
        [DispId(0x12f), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarToolBar GetToolBar([MarshalAs(UnmanagedType.Struct), In] object Index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x130)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarMenuBar GetMenuBar([MarshalAs(UnmanagedType.Struct), In] object Index);
        /// <summary>
        /// As with the other Add methods, calling it without arguments passes Visible false.
        /// </summary>
        [DispId(0x133), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarStatusBar AddStatusBar([MarshalAs(UnmanagedType.BStr), DefaultParameterValue(""), In, Optional] string Name, [In, Optional, DefaultParameterValue(false)] bool Visible);
        [DispId(0x134), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CommandBarStatusBar GetStatusBar([MarshalAs(UnmanagedType.Struct), In] object Index);
    }
}
