/*
 * Declares a dual COM interface to an unmanaged toolbar object, extending CommandBar_v1_0.
 * Read-only properties report its identity, size, location and the objects related to it.
 * Read-write properties change its name, enabled and visible state, dock state, tag and built-in
 * flag, and three methods reset, dock or delete it. The runtime forwards every member to the COM
 * object: strings cross as BSTRs, untyped values as VARIANTs, and object results as interface
 * pointers.
 */
namespace BrileRix
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The vtable layout follows the declaration order below, which in places differs from DispId
    /// order, so members must stay where they are.
    /// </summary>
    [ComImport, GuidAttribute("FAD50FE7-91A4-438E-8CB5-3812355DD271"), TypeLibType((short) 0x10d0), DefaultMember("_Default")]
    public interface ICommandBarToolBar_v1_0 : CommandBar_v1_0
    {
        /// <summary>
        /// Unlike the style interface's _Default, this one is read-write. The get returns the
        /// VARIANT as a boxed value, and the set converts the assigned object back to a VARIANT.
        /// </summary>
        [DispId(0)]
        object _Default
        {
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(0)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(0)]
            [param: MarshalAs(UnmanagedType.Struct), In]
            set;
        }
        /// <summary>
        /// Name is marshaled as a BSTR in both directions, and a null string crosses as a null
        /// BSTR.
        /// </summary>
        [DispId(-800)]
        string Name
        {
            [DispId(-800), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-800)]
            [param: MarshalAs(UnmanagedType.BStr), In]
            set;
        }
        /// <summary>
        /// ID, Index and Type have getters only, so C# code cannot assign them; their values come
        /// from the COM object.
        /// </summary>
        [DispId(1)]
        string ID
        {
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(2)]
        int Index
        {
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(3)]
        CommandBarTypeConstants Type
        {
            [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(-514)]
        bool Enabled
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-514)]
            get;
            [DispId(-514), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// Size and Location come back as COM interface pointers wrapped in runtime-callable
        /// wrappers, not as value types.
        /// </summary>
        [DispId(4)]
        Size Size
        {
            [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(5)]
        Point Location
        {
            [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Returns another object of the same model through its ICommandBars_v1_0 interface, with
        /// no setter.
        /// </summary>
        [DispId(6)]
        ICommandBars_v1_0 CommandBars
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(6), TypeLibFunc(0x400)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(7)]
        IDockStudio_v1_0 DockStudio
        {
            [DispId(7), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x400)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Reset sits between DockStudio and Tag. Methods and accessors share one slot sequence in
        /// declaration order, so moving Reset shifts every later slot.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        /// <summary>
        /// Tag is a VARIANT, so a string, a number or a COM object can be assigned, and the get
        /// returns it boxed as object.
        /// </summary>
        [DispId(9)]
        object Tag
        {
            [DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
            [param: In, MarshalAs(UnmanagedType.Struct)]
            set;
        }
        /// <summary>
        /// Controls (DispId 11) is declared before Visible (DispId 10). Declaration order, not
        /// DispId, fixes each vtable slot, so reordering these to match their DispIds would break
        /// early-bound calls.
        /// </summary>
        [DispId(11)]
        ICommandBarControls_v1_0 Controls
        {
            [DispId(11), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(10)]
        bool Visible
        {
            [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// DispId 0x64 is 100, the same value ICommandBarToolBar gives its Dock, so both
        /// declarations name one dispatch member. An omitted X or Y arrives as Type.Missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x64)]
        void Dock([In] CommandBarPositionConstants Position, [MarshalAs(UnmanagedType.Struct), In, Optional] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        [DispId(0x65)]
        CommandBarDockStateConstants DockState
        {
            [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// Returns the ICommandBarToolBarStyle_v1_0 interface with no setter, so styling is changed
        /// through that object's own properties.
        /// </summary>
        [DispId(12)]
        ICommandBarToolBarStyle_v1_0 Style
        {
            [DispId(12), MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// Behaviour is returned as an interface pointer to a CommandBarToolBarBehaviour object.
        /// </summary>
        [DispId(13)]
        CommandBarToolBarBehaviour Behaviour
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(0x66)]
        bool BuiltIn
        {
            [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
    }
}
