/*
 * Lets .NET code drive a native editable-text command object, with every member forwarding to the
 * COM object. MarshalAs sends strings as BSTR, object values as VARIANT and related objects as
 * interface pointers. The common command members sit at DISPIDs 1 to 12, and the edit-specific
 * Style, Behaviour, TextWidth and image members sit at 100 to 104. No member has a managed body,
 * so the declaration order and the DISPIDs must match the native type library.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

/// <summary>
/// TypeLibType 4304 combines the Hidden, Dual, NonExtensible and Dispatchable flags, so calls can
/// go through the vtable or through IDispatch. ComImport with this Guid binds the interface to the
/// existing COM interface instead of defining a new one.
/// </summary>
[TypeLibType(4304)]
[DefaultMember("_Default")]
[Guid("A187F5DB-49BB-44C0-B20C-B77F2BD13791")]
[ComImport]
public interface ICommandEdit_v1_0 : Command_v1_0
{
    /// <summary>
    /// DISPID 0 makes this the object's default value, which late-bound callers reach without
    /// naming a member. It is a VARIANT in both directions, and TypeLibFunc 64 hides it from
    /// browsers.
    /// </summary>
    [DispId(0)]
    object _Default
    {
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [return: MarshalAs(UnmanagedType.Struct)]
        get;
        [DispId(0)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [param: In]
        [param: MarshalAs(UnmanagedType.Struct)]
        set;
    }

    [DispId(2)]
    string ID
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
    }

    [DispId(3)]
    int Index
    {
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
    }

    /// <summary>
    /// Name, Enabled, Text and Label use the stock negative DISPIDs, so late-bound callers that use
    /// those standard IDs reach these members directly.
    /// </summary>
    [DispId(-800)]
    string Name
    {
        [DispId(-800)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(-800)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(4)]
    CommandTypeConstants Type
    {
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
    }

    [DispId(-514)]
    bool Enabled
    {
        [DispId(-514)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
        [DispId(-514)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        set;
    }

    /// <summary>
    /// The new modifier hides any inherited Delete, so calls made through this interface use this
    /// slot and DISPID -801, the stock Delete ID.
    /// </summary>
    [DispId(-801)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    new void Delete();

    /// <summary>
    /// TypeLibFunc 1024 makes this member non-browsable; the same flag is on CategoryID, Commands
    /// and ImageID.
    /// </summary>
    [DispId(5)]
    IDockStudio_v1_0 DockStudio
    {
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(6)]
    string TooltipText
    {
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(7)]
    string CategoryID
    {
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(8)]
    ICategory_v1_0 Category
    {
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.Interface)]
        set;
    }

    [DispId(9)]
    ICommands_v1_0 Commands
    {
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    /// <summary>
    /// Both coordinates are passed by value as 32-bit floats; the COM object decides their units
    /// and origin.
    /// </summary>
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ShowDescriptionPopup([In] float X, [In] float Y);

    [DispId(11)]
    string Description
    {
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    /// <summary>
    /// DISPID 99 is hidden by TypeLibFunc 64. It must stay declared even if nothing calls it,
    /// because removing it would shift every later vtable slot and misroute Tag, Visible and the
    /// members after them.
    /// </summary>
    [DispId(99)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [TypeLibFunc(64)]
    void _Reserved01([In] int Flags);

    [DispId(12)]
    object Tag
    {
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        get;
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.Struct)]
        set;
    }

    [DispId(1)]
    bool Visible
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        set;
    }

    /// <summary>
    /// Label takes DISPID -518, the stock Caption ID, so a late-bound lookup by that ID reaches
    /// Label.
    /// </summary>
    [DispId(-518)]
    string Label
    {
        [DispId(-518)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(-518)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(-517)]
    string Text
    {
        [DispId(-517)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(-517)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    /// <summary>
    /// Style and Behaviour have no setters, so callers can only get the returned objects and change
    /// settings through them.
    /// </summary>
    [DispId(100)]
    CommandEditStyle Style
    {
        [DispId(100)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(101)]
    CommandEditBehaviour Behaviour
    {
        [DispId(101)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
    }

    [DispId(102)]
    float TextWidth
    {
        [DispId(102)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        get;
        [DispId(102)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        set;
    }

    /// <summary>
    /// ImageID carries a BSTR and Image an interface pointer, and both are settable. This mirrors
    /// the CategoryID and Category pairing.
    /// </summary>
    [DispId(103)]
    string ImageID
    {
        [DispId(103)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [return: MarshalAs(UnmanagedType.BStr)]
        get;
        [DispId(103)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(1024)]
        [param: In]
        [param: MarshalAs(UnmanagedType.BStr)]
        set;
    }

    [DispId(104)]
    IImage_v1_0 Image
    {
        [DispId(104)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get;
        [DispId(104)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [param: In]
        [param: MarshalAs(UnmanagedType.Interface)]
        set;
    }
}
