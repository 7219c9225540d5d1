/*
 * Declares a COM collection of list items that .NET code can walk with foreach and change by
 * swapping, testing for, adding and clearing entries. It has two add methods: AddItem_v1_0 at
 * DISPID 10 returns ICommandListItem_v1_0, and AddItem at DISPID 13 returns CommandListItem.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

[Guid("18322AA0-AED5-4C9B-8BFA-7AC4B228298A")]
[TypeLibType(4304)]
[ComImport]
public interface ICommandListItems : IEnumerable
{
    /// <summary>
    /// DISPID -4 is the standard NewEnum ID. The custom marshaler wraps the returned IEnumVARIANT
    /// as an IEnumerator, which is what lets foreach work.
    /// </summary>
    [DispId(-4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    void Swap([In] int Index1, [In] int Index2);

    /// <summary>
    /// Both arguments are optional VARIANTs. An omitted argument is passed as Missing.Value, which
    /// marshals as a missing parameter rather than as an empty VARIANT.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(4)]
    [TypeLibFunc(64)]
    bool Exists([Optional][In][MarshalAs(UnmanagedType.Struct)] object Caption, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Value);

    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ICommandListItem_v1_0 AddItem_v1_0([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Caption, [In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Value, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Image, [In] int BeforeIndex = -1);

    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// An omitted Caption or Value takes its declared default, an omitted Image goes as a missing
    /// VARIANT, and BeforeIndex defaults to -1. The COM object decides where -1 places the item.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(13)]
    [return: MarshalAs(UnmanagedType.Interface)]
    CommandListItem AddItem([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Caption, [In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Value, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Image, [In] int BeforeIndex = -1);
}
