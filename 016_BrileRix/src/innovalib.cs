/*
 * Declares managed proxies for a COM command-bar library. Each ComImport class binds to a COM
 * coclass through its GUID. Its extern InternalCall methods have no .NET body: the runtime
 * forwards each call to the COM object through the implemented interfaces and the DispIds. The two
 * collection classes return their enumerators through a custom marshaler, so foreach works on
 * them. The control classes name their event sources in ComSourceInterfaces and implement matching
 * _Event interfaces. The enums cross the boundary as plain ints, so their numbers must match the
 * COM side.
 */
namespace BrileRix {
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Constructing this ComImport class with new asks COM to create the coclass with this GUID.
    /// ClassInterfaceType.None means no class interface is generated, so clients reach the members
    /// only through ICommandBars, CommandBars and IEnumerable.
    /// </summary>
    [Guid("9F1D168E-5380-4D29-BE35-ED851B06D9A7")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class CommandBarsClass : ICommandBars, CommandBars, System.Collections.IEnumerable {
        /// <summary>
        /// DispId -4 is the standard enumeration slot. The custom marshaler wraps the COM object's
        /// enumerator as an IEnumerator, which is what lets foreach walk the collection.
        /// TypeLibFunc flag 64 marks the member hidden in type-library browsers, yet it stays
        /// callable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Both indexes travel as VARIANTs (UnmanagedType.Struct), so whatever value a VARIANT can
        /// hold is passed on and the COM object interprets it. CommandListItemsClass.Swap, by
        /// contrast, accepts only int positions.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        public virtual extern void Swap([In][MarshalAs(UnmanagedType.Struct)] object Index1, [In][MarshalAs(UnmanagedType.Struct)] object Index2);

        /// <summary>
        /// This is the hidden _v1_0 form of adding a toolbar. It returns ICommandBarToolBar_v1_0 at
        /// DispId 200, apart from AddToolBar at 301. Late-bound callers reach the two by these ids,
        /// so neither id can be renumbered without breaking them. Omitted arguments are sent as the
        /// declared defaults, an empty BSTR and false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        [DispId(200)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICommandBarToolBar_v1_0 AddToolBar_v1_0([In][MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] string Name, [In][Optional] [DefaultParameterValue(false)] bool Visible);

        /// <summary>
        /// This hidden menu-bar twin of AddToolBar_v1_0 sits at DispId 201, and AddMenuBar sits at
        /// 302. Its parameters and defaults are the same.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(201)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [TypeLibFunc((short)64)]
        public virtual extern ICommandBarMenuBar_v1_0 AddMenuBar_v1_0([In][MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] string Name, [In][Optional] [DefaultParameterValue(false)] bool Visible);

        /// <summary>
        /// The index goes out as a VARIANT. The returned interface pointer is wrapped as
        /// ICommandBarToolBar_v1_0. GetMenuBar_v1_0 below follows the same pattern at DispId 251.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(250)]
        [TypeLibFunc((short)64)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICommandBarToolBar_v1_0 GetToolBar_v1_0([In][MarshalAs(UnmanagedType.Struct)] object Index);

        [DispId(251)]
        [TypeLibFunc((short)64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICommandBarMenuBar_v1_0 GetMenuBar_v1_0([In][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// This visible counterpart of AddToolBar_v1_0 returns CommandBarToolBar instead. It
        /// declares the same Name and Visible defaults, so omitted arguments reach COM with the
        /// same values on both.
        /// </summary>
        [DispId(301)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarToolBar AddToolBar([In][MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] string Name, [Optional][In] [DefaultParameterValue(false)] bool Visible);

        [DispId(302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarMenuBar AddMenuBar([Optional][In] [MarshalAs(UnmanagedType.BStr)] [DefaultParameterValue("")] string Name, [Optional][In] [DefaultParameterValue(false)] bool Visible);

        /// <summary>
        /// This visible getter at DispId 303 pairs with hidden GetToolBar_v1_0 at 250. It takes the
        /// same VARIANT index and differs only in the interface type that wraps the result.
        /// </summary>
        [DispId(303)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarToolBar GetToolBar([In][MarshalAs(UnmanagedType.Struct)] object Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(304)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarMenuBar GetMenuBar([In][MarshalAs(UnmanagedType.Struct)] object Index);

        /// <summary>
        /// Status bars have only this unversioned add/get pair, at DispIds 307 and 308. It uses the
        /// same optional Name and Visible defaults as the toolbar and menu-bar adders.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarStatusBar AddStatusBar([In][MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] string Name, [Optional][In] [DefaultParameterValue(false)] bool Visible);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(308)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandBarStatusBar GetStatusBar([In][MarshalAs(UnmanagedType.Struct)] object Index);
    }

    /// <summary>
    /// Each constant crosses to COM as its integer, so the numbers must stay as written. The
    /// Inherit member uses -1, which keeps it apart from Default at 0.
    /// </summary>
    [Guid("CA018150-8AA4-43BC-9221-6ED384DD7FD8")]
    public enum CommandCaptionStyleConstants {
        dsxpCommandCaptionStyleInherit = -1,
        dsxpCommandCaptionStyleDefault = 0,
        dsxpCommandCaptionStyleCaptionOnly = 1,
        dsxpCommandCaptionStyleOnlyInMenus = 2,
        dsxpCommandCaptionStyleCaptionAndImage = 3,
    }

    /// <summary>
    /// The ComSourceInterfaces string lists source interface names, separated and terminated by
    /// null characters. The class implements _ICommandComboBoxEvents_Event, the .NET-side event
    /// interface for that source. DefaultMember marks _Default as the member used for default,
    /// late-bound access.
    /// </summary>
    [Guid("BA5A9A41-AF10-408B-89E7-2C9C57B6EEE9")]
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("_Default")]
    [ComSourceInterfaces("BrileRix._ICommandComboBoxEvents\0\0")]
    [ComImport]
    public class CommandComboBoxClass : ICommandComboBox, CommandComboBox, _ICommandComboBoxEvents_Event {
        /// <summary>
        /// Delete at -801, ShowDescriptionPopup at 10 and hidden _Reserved01 at 99 appear with
        /// these same DispIds on every event-sourcing control class in this file. Code that
        /// dispatches by id can therefore treat those controls alike.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        /// <summary>
        /// X and Y are plain floats and both required. ShowPopup on the popup classes takes
        /// optional VARIANT coordinates instead.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        /// <summary>
        /// Flag 64 hides this member from type-library browsers. Flags is forwarded unchanged as an
        /// int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(99)]
        [TypeLibFunc((short)64)]
        public virtual extern void _Reserved01([In] int Flags);
    }

    /// <summary>
    /// These values are passed as ints. Inherit is -1, and the three concrete styles run from 0 to
    /// 2.
    /// </summary>
    [Guid("01ABDB6F-7DF9-4BA5-A058-AD3BF49D140C")]
    public enum CommandComboBoxDropDownStyleConstants {
        dsxpCommandComboBoxDropDownStyleInherit = -1,
        dsxpCommandComboBoxDropDownStyleImageAndText = 0,
        dsxpCommandComboBoxDropDownStyleTextOnly = 1,
        dsxpCommandComboBoxDropDownStyleImageOnly = 2,
    }

    /// <summary>
    /// This class has the same shape as CommandComboBoxClass, with its own event source. It adds
    /// ShowPopup at DispId 103.
    /// </summary>
    [Guid("954E7020-1D62-40DF-9EE9-E14E2FF7BE05")]
    [DefaultMember("_Default")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("BrileRix._ICommandCustomPopupEvents\0\0")]
    [ComImport]
    public class CommandCustomPopupClass : ICommandCustomPopup, CommandCustomPopup, _ICommandCustomPopupEvents_Event {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        public virtual extern void _Reserved01([In] int Flags);

        /// <summary>
        /// Both coordinates are optional VARIANTs, unlike the required floats of
        /// ShowDescriptionPopup. A caller may pass both, one or neither, and the COM object decides
        /// how to treat an omitted one.
        /// </summary>
        [DispId(103)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [Optional][MarshalAs(UnmanagedType.Struct)][In] object Y);
    }

    /// <summary>
    /// An edit control carries the same three shared members as the combo box and no ShowPopup. Its
    /// events come from _ICommandEditEvents.
    /// </summary>
    [Guid("B094B926-375B-4FE0-B442-363B645DF177")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("BrileRix._ICommandEditEvents\0\0")]
    [DefaultMember("_Default")]
    [ComImport]
    public class CommandEditClass : ICommandEdit, CommandEdit, _ICommandEditEvents_Event {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        public virtual extern void _Reserved01([In] int Flags);
    }

    /// <summary>
    /// This enum has only two states, Normal at 0 and Hot at 1, passed as ints.
    /// </summary>
    [Guid("12FBFC0B-54FD-4757-9B0B-770F3CD1CC1D")]
    public enum CommandHighlightStateConstants {
        dsxpCommandHighlightStateNormal = 0,
        dsxpCommandHighlightStateHot = 1,
    }

    /// <summary>
    /// Inherit is again -1. None is 0 and Label is 1.
    /// </summary>
    [Guid("B79F4EA8-C35B-4500-B467-556D34546704")]
    public enum CommandLabelStyleConstants {
        dsxpCommandLabelStyleInherit = -1,
        dsxpCommandLabelStyleNone = 0,
        dsxpCommandLabelStyleLabel = 1,
    }

    /// <summary>
    /// Caption is the default member for late-bound access. A list item has no event source.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("2EA2CD2A-CAB5-4AF9-8B14-19047175D123")]
    [DefaultMember("Caption")]
    [ComImport]
    public class CommandListItemClass : ICommandListItem, CommandListItem {
        /// <summary>
        /// Here Delete sits at DispId 2, not the -801 used by the control classes, so id-based
        /// dispatch must not assume the control numbering.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();
    }

    /// <summary>
    /// This collection of list items enumerates through the same DispId -4 slot and custom
    /// marshaler as CommandBarsClass.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("ECB09113-44F5-4EBE-95AC-71AA4C65A3C7")]
    [ComImport]
    public class CommandListItemsClass : ICommandListItems, CommandListItems, System.Collections.IEnumerable {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc((short)64)]
        public virtual extern System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Both positions are ints marshalled directly, not VARIANTs.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        public virtual extern void Swap([In] int Index1, [In] int Index2);

        /// <summary>
        /// Caption and Value are both optional VARIANTs, so a caller can test by either one or
        /// both. The result comes back as a bool.
        /// </summary>
        [TypeLibFunc((short)64)]
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Exists([In][Optional][MarshalAs(UnmanagedType.Struct)] object Caption, [In][MarshalAs(UnmanagedType.Struct)][Optional] object Value);

        /// <summary>
        /// This is the hidden form of AddItem at DispId 10. When omitted, BeforeIndex defaults to
        /// -1 and the strings default to empty BSTRs. Image is an optional VARIANT, so any image
        /// value COM accepts passes through unchanged.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [TypeLibFunc((short)64)]
        public virtual extern ICommandListItem_v1_0 AddItem_v1_0([In][MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] string Caption, [In][Optional][MarshalAs(UnmanagedType.BStr)] [DefaultParameterValue("")] string Value, [In][MarshalAs(UnmanagedType.Struct)][Optional] object Image, [In][Optional] [DefaultParameterValue(-1)] int BeforeIndex);

        /// <summary>
        /// Clear takes no arguments and returns nothing.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Clear();

        /// <summary>
        /// This visible AddItem at DispId 13 has the same parameters and defaults as AddItem_v1_0.
        /// It returns CommandListItem rather than ICommandListItem_v1_0.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern CommandListItem AddItem([Optional][MarshalAs(UnmanagedType.BStr)] [DefaultParameterValue("")] [In] string Caption, [MarshalAs(UnmanagedType.BStr)][Optional] [DefaultParameterValue("")] [In] string Value, [Optional][MarshalAs(UnmanagedType.Struct)][In] object Image, [Optional][In] [DefaultParameterValue(-1)] int BeforeIndex);
    }

    /// <summary>
    /// An MRU file list control carries the same three shared members as the combo box. It raises
    /// events from _ICommandMRUFileListEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("BrileRix._ICommandMRUFileListEvents\0\0")]
    [Guid("4E3EBD58-6732-4F5E-972B-BCA9DD2B9178")]
    [DefaultMember("_Default")]
    [ComImport]
    public class CommandMRUFileListClass : ICommandMRUFileList, CommandMRUFileList, _ICommandMRUFileListEvents_Event {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        [DispId(99)]
        public virtual extern void _Reserved01([In] int Flags);
    }

    /// <summary>
    /// The seven constants run from Inherit at -1 through Fade at 5. They are sent to COM as those
    /// ints.
    /// </summary>
    [Guid("C3C03998-6F64-4E45-ABB5-0E147F67C5AF")]
    public enum CommandPopupAnimationStyleConstants {
        dsxpCommandPopupAnimationStyleInherit = -1,
        dsxpCommandPopupAnimationStyleNone = 0,
        dsxpCommandPopupAnimationStyleSystemDefault = 1,
        dsxpCommandPopupAnimationStyleRandom = 2,
        dsxpCommandPopupAnimationStyleUnfold = 3,
        dsxpCommandPopupAnimationStyleSlide = 4,
        dsxpCommandPopupAnimationStyleFade = 5,
    }

    /// <summary>
    /// This popup control adds ShowPopup at DispId 103 to the shared members. Its event source is
    /// _ICommandPopupEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("BrileRix._ICommandPopupEvents\0\0")]
    [Guid("416035D6-EE82-4AE9-AC21-5B346F597CBB")]
    [DefaultMember("_Default")]
    [ComImport]
    public class CommandPopupClass : ICommandPopup, CommandPopup, _ICommandPopupEvents_Event {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc((short)64)]
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        /// <summary>
        /// The coordinates are optional VARIANTs, as on the other popup classes, and omitted ones
        /// are left to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([Optional][MarshalAs(UnmanagedType.Struct)][In] object X, [In][MarshalAs(UnmanagedType.Struct)][Optional] object Y);
    }

    /// <summary>
    /// A popup menu has the same members and DispIds as CommandPopupClass. Only its GUID and event
    /// source differ.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("_Default")]
    [Guid("99AC08B8-D83E-488E-93CF-B92F6858D5D8")]
    [ComSourceInterfaces("BrileRix._ICommandPopupMenuEvents\0\0")]
    [ComImport]
    public class CommandPopupMenuClass : ICommandPopupMenu, CommandPopupMenu, _ICommandPopupMenuEvents_Event {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        public virtual extern void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc((short)64)]
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([Optional][MarshalAs(UnmanagedType.Struct)][In] object X, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Y);
    }

    /// <summary>
    /// The split custom popup repeats the popup member set, with ShowPopup at 103. Its events come
    /// from _ICommandSplitCustomPopupEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("_Default")]
    [Guid("BB1D6A1A-A15E-4CCA-AEA6-A420D667B811")]
    [ComSourceInterfaces("BrileRix._ICommandSplitCustomPopupEvents\0\0")]
    [ComImport]
    public class CommandSplitCustomPopupClass : ICommandSplitCustomPopup, CommandSplitCustomPopup, _ICommandSplitCustomPopupEvents_Event {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-801)]
        public virtual extern void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [TypeLibFunc((short)64)]
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([MarshalAs(UnmanagedType.Struct)][In][Optional] object X, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Y);
    }

    /// <summary>
    /// The split popup menu uses the same four members and DispIds as the other popup classes. Its
    /// event source is _ICommandSplitPopupMenuEvents.
    /// </summary>
    [DefaultMember("_Default")]
    [ComSourceInterfaces("BrileRix._ICommandSplitPopupMenuEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5D061D87-1A3C-45F7-99B9-D368033C50F8")]
    [ComImport]
    public class CommandSplitPopupMenuClass : ICommandSplitPopupMenu, CommandSplitPopupMenu, _ICommandSplitPopupMenuEvents_Event {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void ShowDescriptionPopup([In] float X, [In] float Y);

        [DispId(99)]
        [TypeLibFunc((short)64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Reserved01([In] int Flags);

        /// <summary>
        /// Both VARIANT coordinates are optional here as well, matching the other three ShowPopup
        /// declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(103)]
        public virtual extern void ShowPopup([In][Optional][MarshalAs(UnmanagedType.Struct)] object X, [Optional][MarshalAs(UnmanagedType.Struct)][In] object Y);
    }
}
