/*
 * Declares two COM interfaces through which managed code drives popup command objects owned by an
 * unmanaged host. Every member is an InternalCall stub, so the runtime forwards each call either
 * through the COM object's vtable or, for late-bound callers, through IDispatch with the listed
 * DispId. Both interfaces declare the same members in the same order with the same DispIds. They
 * differ only in their GUID and in the types returned by CommandBar, Style and Behaviour. Vtable
 * slots follow declaration order, so members must not be reordered, inserted or removed in either
 * interface.
 */
namespace BrileRix
{
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the identity the runtime asks the COM object for, so it must match the unmanaged
    /// definition. FDual makes each member reachable by vtable and by DispId. Members inherited
    /// from Command_v1_0 are declared again here because a ComImport interface's vtable is built
    /// only from the members it declares itself, in order.
    /// </summary>
    [ComImport, Guid("5DF59DE1-2911-493f-83CF-069879A97C83"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default")]
    public interface ICommandPopupMenu_v1_0 : Command_v1_0
    {
        /// <summary>
        /// DefaultMember on the interface names this property, so a late-bound call that gives no
        /// member name resolves to it. The value travels as a VARIANT in both directions, and the
        /// property is hidden from type-library browsers.
        /// </summary>
        [DispId(0)]
        object _Default { [return: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc(TypeLibFuncFlags.FHidden)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(2)]
        string ID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(3)]
        int Index { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(-800)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [DispId(-800), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(-800)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// No MarshalAs is given, so the CommandTypeConstants value crosses as the enum's
        /// underlying integer.
        /// </summary>
        [DispId(4)]
        CommandTypeConstants Type { [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Enabled and Visible declare no MarshalAs, so the interop default for bool on COM
        /// interfaces applies: a VARIANT_BOOL.
        /// </summary>
        [DispId(-514)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall), DispId(-514)] get; [DispId(-514), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Without PreserveSig, a failure HRESULT returned by the host surfaces here as an
        /// exception thrown by the runtime, not as a return value.
        /// </summary>
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        /// <summary>
        /// The returned interface pointer comes back wrapped in a runtime callable wrapper.
        /// FNonBrowsable only hides the property from browsers and does not affect calls.
        /// </summary>
        [DispId(5)]
        IDockStudio_v1_0 DockStudio { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(5)] get; }

        [DispId(6)]
        string TooltipText { [return: MarshalAs(UnmanagedType.BStr)] [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(7)]
        string CategoryID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(7), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(7), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(8)]
        ICategory_v1_0 Category { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(9)]
        ICommands_v1_0 Commands { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(9), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; }

        /// <summary>
        /// Both coordinates are required single-precision values passed by value. Unlike ShowPopup,
        /// neither can be omitted.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(11)]
        string Description { [return: MarshalAs(UnmanagedType.BStr)] [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Hidden, but it holds the vtable slot between Description and Tag. Removing it would
        /// shift Tag and every later member onto the wrong slot.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(99), MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        /// <summary>
        /// Tag accepts any value that fits in a VARIANT and is marshalled as object in both
        /// directions.
        /// </summary>
        [DispId(12)]
        object Tag { [return: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(1)]
        bool Visible { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(-518)]
        string Caption { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(-518)] get; [DispId(-518), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Read-only. ICommandPopup_v1_0 puts a different bar interface at this same DispId and
        /// slot.
        /// </summary>
        [DispId(100)]
        ICommandBarPopupMenuBar_v1_0 CommandBar { [return: MarshalAs(UnmanagedType.Interface)] [DispId(100), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The return carries MarshalAs(Interface), so Style and Behaviour come back as COM object
        /// references rather than plain values.
        /// </summary>
        [DispId(0x65)]
        CommandPopupMenuStyle Style { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x65)] get; }

        [DispId(0x66)]
        CommandPopupMenuBehaviour Behaviour { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// X and Y are optional VARIANTs. A C# caller may write ShowPopup() or pass only X; an
        /// omitted argument is sent as Type.Missing, which reaches the host as a missing-argument
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        void ShowPopup([In, Optional, MarshalAs(UnmanagedType.Struct)] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);

        [DispId(0x68)]
        string ImageID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] get; [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0x68)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x69)]
        IImage_v1_0 Image { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x69), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x69)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }

    /// <summary>
    /// Same member layout as ICommandPopupMenu_v1_0 but with its own GUID, so the runtime queries
    /// the COM object separately for each. An object may support one without the other, and casting
    /// to an interface it lacks throws InvalidCastException.
    /// </summary>
    [ComImport, GuidAttribute("06946F5B-8675-442c-B9FD-00F5FAE030CD"), DefaultMember("_Default"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface ICommandPopup_v1_0 : Command_v1_0
    {
        [DispId(0)]
        object _Default { [return: MarshalAs(UnmanagedType.Struct)] [DispId(0), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(0)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(2)]
        string ID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(3)]
        int Index { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(-800)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(-800)] get; [DispId(-800), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(4)]
        CommandTypeConstants Type { [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(-514)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall), DispId(-514)] get; [DispId(-514), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
        void Delete();

        [DispId(5)]
        IDockStudio_v1_0 DockStudio { [return: MarshalAs(UnmanagedType.Interface)] [DispId(5), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(6)]
        string TooltipText { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] get; [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(7)]
        string CategoryID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(7), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), MethodImpl(MethodImplOptions.InternalCall)] get; [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(7), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(8)]
        ICategory_v1_0 Category { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(9)]
        ICommands_v1_0 Commands { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(9)] get; }

        [DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(11)]
        string Description { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The same reserved slot as in the first interface, and removing it has the same
        /// consequence.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(99), MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);

        [DispId(12)]
        object Tag { [return: MarshalAs(UnmanagedType.Struct)] [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }

        [DispId(1)]
        bool Visible { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [param: In] set; }

        [DispId(-518)]
        string Caption { [return: MarshalAs(UnmanagedType.BStr)] [DispId(-518), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(-518), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Returns ICommandBarPopupBar_v1_0 rather than the menu-bar interface that
        /// ICommandPopupMenu_v1_0 returns at this slot.
        /// </summary>
        [DispId(100)]
        ICommandBarPopupBar_v1_0 CommandBar { [return: MarshalAs(UnmanagedType.Interface)] [DispId(100), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// CommandPopupStyle and CommandPopupBehaviour are, as in the first interface, returned as
        /// interface pointers.
        /// </summary>
        [DispId(0x65)]
        CommandPopupStyle Style { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x66)]
        CommandPopupBehaviour Behaviour { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The same optional-argument behaviour as ShowPopup in ICommandPopupMenu_v1_0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        void ShowPopup([In, MarshalAs(UnmanagedType.Struct), Optional] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);

        [DispId(0x68)]
        string ImageID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Image occupies the final slot. A member added after it leaves every existing slot
        /// unchanged, while one added anywhere earlier would shift it.
        /// </summary>
        [DispId(0x69)]
        IImage_v1_0 Image { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x69), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x69), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }
}
