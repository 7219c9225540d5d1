/*
 * Declares the earlier COM list-item collection: indexed read access, Count, enumeration, a studio
 * reference, and Swap, Exists, AddItem and Clear. Its DISPIDs and signatures for Swap, Exists,
 * Clear and the DISPID 10 add match those in ICommandListItems.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

[Guid("C390B96C-F948-4FC7-82D2-53187CF0DBC5")]
[TypeLibType(4304)]
[ComImport]
public interface ICommandListItems_v1_0 : IEnumerable
{
    /// <summary>
    /// The indexer maps to DISPID 0, the collection's default member, so late-bound callers reach
    /// an item by passing only the index. The COM side decides which index values are valid, and
    /// Count gives the number of items.
    /// </summary>
    [DispId(0)]
    ICommandListItem_v1_0 this[[In] int Index]
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(1)]
    int Count
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
    }

    /// <summary>
    /// The mapping is the same as in ICommandListItems: DISPID -4 plus the custom marshaler turn
    /// the COM IEnumVARIANT into an IEnumerator for foreach.
    /// </summary>
    [DispId(-4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    new IEnumerator GetEnumerator();

    [DispId(2)]
    IDockStudio_v1_0 DockStudio
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    void Swap([In] int Index1, [In] int Index2);

    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    bool Exists([Optional][In][MarshalAs(UnmanagedType.Struct)] object Caption, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Value);

    /// <summary>
    /// Shares DISPID 10 and its signature with ICommandListItems.AddItem_v1_0 and returns the same
    /// ICommandListItem_v1_0 type.
    /// </summary>
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ICommandListItem_v1_0 AddItem([In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Caption, [In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string Value, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Image, [In] int BeforeIndex = -1);

    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Clear();
}
