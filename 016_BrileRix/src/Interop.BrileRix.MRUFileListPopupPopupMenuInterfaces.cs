/*
 * Declares three COM dual interfaces through which managed code calls into native command objects;
 * none has a managed body, so every member is InternalCall and the runtime forwards it through the
 * object's vtable or IDispatch. Each GUID is what a cast passes to QueryInterface, and declaration
 * order fixes vtable slots, so members must not be reordered, inserted or removed. Strings cross
 * as BSTRs, object values as VARIANTs and bool as VARIANT_BOOL. The first interface adds file-list
 * members to the shared command members, while the other two add ShowPopup.
 */
namespace BrileRix
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    #pragma warning disable 1591

    /// <summary>
    /// ComImport interfaces take no vtable slots from a base interface, so the shared command
    /// members are declared again here, in slot order.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default"), Guid("82580E7A-E98B-4DD7-A359-6737300D363E")]
    public interface ICommandMRUFileList_v1_0 : Command_v1_0
    {
        /// <summary>
        /// Dispatch ID 0 is the default value, matching DefaultMember, so late-bound use of the
        /// object itself reaches this property; flag 0x40 hides it from type browsers.
        /// </summary>
        [DispId(0)]
        object _Default { [DispId(0), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(0), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(2)]
        string ID { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(3)]
        int Index { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(-800)]
        string Name { [DispId(-800), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(-800), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(4)]
        CommandTypeConstants Type { [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// -514 here and -518 on Caption are the standard dispatch IDs for Enabled and Caption, so
        /// generic late-bound callers find these properties.
        /// </summary>
        [DispId(-514)]
        bool Enabled { [DispId(-514), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(-514), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
        void Delete();

        /// <summary>
        /// Flag 0x400 marks the member non-browsable, but it stays callable.
        /// </summary>
        [DispId(5)]
        IDockStudio_v1_0 DockStudio { [DispId(5), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(6)]
        string TooltipText { [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(7)]
        string CategoryID { [DispId(7), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x400)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(7), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x400)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(8)]
        ICategory_v1_0 Category { [DispId(8), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(8), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(9)]
        ICommands_v1_0 Commands { [DispId(9), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(11)]
        string Description { [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Hidden method whose slot must stay in place so every member declared after it keeps its
        /// vtable position.
        /// </summary>
        [TypeLibFunc((short) 0x40), DispId(0x63), MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        [DispId(12)]
        object Tag { [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(1)]
        bool Visible { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(-518)]
        string Caption { [DispId(-518), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(-518), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Returned as a COM interface pointer rather than a value, so reads of this property go
        /// through the returned object.
        /// </summary>
        [DispId(100)]
        CommandMRUFileListStyle Style { [DispId(100), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x65)]
        CommandMRUFileListBehaviour Behaviour { [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x66)]
        ICommandListItems_v1_0 Filenames { [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Dispatch ID 0x67 is reused by ShowPopup below without a clash, because dispatch IDs are
        /// resolved per interface.
        /// </summary>
        [DispId(0x67)]
        ICommandListItem_v1_0 Filename { [DispId(0x67), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Only the shared command members this interface needs are repeated, then ShowPopup, and their
    /// order must match the native vtable.
    /// </summary>
    [ComImport, Guid("17C6C144-46AB-41AF-9BB7-1B3BA5D02E4F"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default")]
    public interface ICommandPopup : Command
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
        void Delete();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x63), TypeLibFunc((short) 0x40)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// Both arguments are optional VARIANTs; a C# caller that omits them passes Type.Missing,
        /// which arrives as a missing-parameter VARIANT rather than as zero.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        void ShowPopup([Optional, In, MarshalAs(UnmanagedType.Struct)] object X, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Y);
    }

    /// <summary>
    /// Has the same member layout as ICommandPopup but its own GUID, so a cast to each queries the
    /// native object separately and one can fail while the other succeeds.
    /// </summary>
    [ComImport, DefaultMember("_Default"), Guid("4983C1E3-080B-4DF3-ABBE-0335197256A9"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandPopupMenu : Command
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
        void Delete();

        [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc((short) 0x40), DispId(0x63), MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// Same signature and dispatch ID as ICommandPopup.ShowPopup, so omitted coordinates behave
        /// the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        void ShowPopup([In, Optional, MarshalAs(UnmanagedType.Struct)] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);
    }

    #pragma warning restore 1591
}
