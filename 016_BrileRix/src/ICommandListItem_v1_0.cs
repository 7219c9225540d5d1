/*
 * Describes one entry of a COM command list: a read-only Index, settable Caption, Value, ImageID
 * and Image, and a Delete call. Caption holds DISPID 0, so late-bound callers read or write it
 * when they use the item as a value. DefaultMember names Caption for reflection-based callers.
 */
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

[TypeLibType(4304)]
[Guid("3C341D7D-EA76-402A-8552-562358AFA9FF")]
[DefaultMember("Caption")]
[ComImport]
public interface ICommandListItem_v1_0
{
    /// <summary>
    /// Index has no setter. The item's position comes from the COM collection that owns it.
    /// </summary>
    [DispId(1)]
    int Index
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
    }

    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Delete();

    [DispId(0)]
    string Caption
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    /// <summary>
    /// ImageID passes a BSTR while Image passes an interface pointer. TypeLibFunc 1024 hides
    /// ImageID from object browsers.
    /// </summary>
    [DispId(3)]
    string ImageID
    {
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(4)]
    IImage_v1_0 Image
    {
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.Interface)]
        set;
    }

    /// <summary>
    /// Value is a second string kept alongside Caption; the collection's AddItem and Exists take
    /// both.
    /// </summary>
    [DispId(5)]
    string Value
    {
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }
}
