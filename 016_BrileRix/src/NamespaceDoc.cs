/*
 * Declares managed views of COM interfaces from an imported type library, so .NET code can drive
 * COM objects that manage dock windows, document windows, command bars and their styles. No member
 * has a body: ComImport together with InternalCall makes the runtime forward each call to the
 * underlying COM object. Early-bound calls go through the interface's slot order, and late-bound
 * calls go through the DispId on each member. IDockStudio_v1_0 is the entry point that hands out
 * collections, the active windows, layout and command objects. IDockWindowForm_v1_0 points back to
 * its studio through DockStudio, so callers can move between the two. The three style interfaces
 * carry only font assignments.
 */
namespace BrileRix {
    /// <summary version="1.0.0.0">
    /// Interface IDockStudio_v1_0
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("ACB8B19B-E169-46CA-8E57-69A138345DD8")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockStudio_v1_0 {
        
        /// <summary>
        /// With no InterfaceType attribute, each interface here is treated as dual. Its declared
        /// members, accessor by accessor, fill the vtable slots after the seven IUnknown and
        /// IDispatch methods, so reordering, inserting or removing a declaration shifts every later
        /// slot and breaks early-bound calls. DockWindows comes back as a runtime callable wrapper
        /// around a COM interface pointer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        IDockWindows_v1_0 DockWindows {
            // Each accessor repeats its property's DispId, so the early-bound slot and a
            // late-bound IDispatch call reach the same member; keep the two values equal when
            // editing.
            [global::System.Runtime.InteropServices.DispIdAttribute(1)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Font carries its DispId only on the accessors, which use the same value as let_Font
        /// below. The getter returns an IFontDisp interface and the setter passes one in.
        /// </summary>
        stdole.IFontDisp Font {
            // ComAliasName only records that the type library spelled this type stdole.IFontDisp;
            // the pointer is still marshaled as the Interface setting below it says.
            [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // In marks the font pointer as flowing into the call only; nothing is copied back into
            // the caller's variable after the setter returns.
            [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// let_Font shares the Font property's dispatch ID but is a separate method with its own
        /// slot, right after the Font getter and setter. SpecialName flags its accessor-style name,
        /// giving callers a second assignment path beside the set accessor.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        void let_Font([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.IFontDisp ppVal);
        
        /// <summary>
        /// BackColor is a plain uint on the managed side, while ComAliasName keeps the type
        /// library's OLE_COLOR name. The 32-bit color number passes through unchanged, with no
        /// conversion to a managed color type.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        [global::System.Runtime.InteropServices.DispIdAttribute(-501)]
        uint BackColor {
            [global::System.Runtime.InteropServices.DispIdAttribute(-501)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
            get;
            // The setter takes the raw uint, so any 32-bit value reaches the COM object as given;
            // this declaration does no range checking.
            [global::System.Runtime.InteropServices.DispIdAttribute(-501)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>
        /// BorderStyle crosses as the underlying integer of BorderStyleConstants, so the enum's
        /// numeric values have to match the ones the COM object expects.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-504)]
        global::BrileRix.BorderStyleConstants BorderStyle {
            [global::System.Runtime.InteropServices.DispIdAttribute(-504)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // As with the other setters here, a failing HRESULT from the object is turned into a
            // managed exception, because no member uses PreserveSig.
            [global::System.Runtime.InteropServices.DispIdAttribute(-504)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Client has only a getter, so managed code can read it through this interface but cannot
        /// replace it; the returned object is another COM wrapper.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        global::BrileRix.Client Client {
            [global::System.Runtime.InteropServices.DispIdAttribute(2)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DocumentWindows, like DockWindows, is handed out read-only as an interface pointer, and
        /// every call on the collection goes back into the COM server.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        IDocumentWindows_v1_0 DocumentWindows {
            [global::System.Runtime.InteropServices.DispIdAttribute(3)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// EventMode is a read/write enum property; as with BorderStyle, its value crosses as the
        /// underlying integer of EventModeConstants.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        global::BrileRix.EventModeConstants EventMode {
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// ActiveDockWindow is typed as DockWindow_v1_0, the base declared for
        /// IDockWindowForm_v1_0. Casting the returned wrapper to IDockWindowForm_v1_0 makes the
        /// runtime issue QueryInterface for that interface's GUID, and the cast throws
        /// InvalidCastException if the object doesn't implement it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        global::BrileRix.DockWindow_v1_0 ActiveDockWindow {
            // TypeLibFunc records the function flags copied from the type library for tools that
            // read metadata; it does not change how the runtime dispatches the call.
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// ActiveDocumentWindow mirrors ActiveDockWindow for the document side: a getter only,
        /// returning a DocumentWindow_v1_0 wrapper.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        global::BrileRix.DocumentWindow_v1_0 ActiveDocumentWindow {
            [global::System.Runtime.InteropServices.DispIdAttribute(6)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// CommandBars and Commands below are separate read-only properties with their own DispIds,
        /// each returning its own interface wrapper.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        ICommandBars_v1_0 CommandBars {
            [global::System.Runtime.InteropServices.DispIdAttribute(7)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Layout returns the BrileRix.Layout type through an interface pointer; no setter is
        /// declared, so a layout object cannot be assigned through this property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        global::BrileRix.Layout Layout {
            [global::System.Runtime.InteropServices.DispIdAttribute(8)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Commands is a getter only; its DispId continues the sequence after Layout.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        ICommands_v1_0 Commands {
            [global::System.Runtime.InteropServices.DispIdAttribute(9)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// bool members on COM interop interfaces marshal as VARIANT_BOOL by default, so true
        /// crosses as -1 and false as 0, and any nonzero value read back becomes true.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        bool Redraw {
            [global::System.Runtime.InteropServices.DispIdAttribute(11)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            get;
            // The Redraw setter carries its own TypeLibFunc flags, copied from the type library
            // like the getter's.
            [global::System.Runtime.InteropServices.DispIdAttribute(11)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// TopLevelParent returns the BrileRix.Parent type and has no setter.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        global::BrileRix.Parent TopLevelParent {
            [global::System.Runtime.InteropServices.DispIdAttribute(12)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// CustomizeMode is another read/write bool and follows the same VARIANT_BOOL conversion as
        /// Redraw.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        bool CustomizeMode {
            [global::System.Runtime.InteropServices.DispIdAttribute(13)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(13)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Categories is a read-only collection property that follows the same interface-pointer
        /// return pattern as DockWindows and Commands.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        ICategories_v1_0 Categories {
            [global::System.Runtime.InteropServices.DispIdAttribute(14)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Handle arrives as a plain 32-bit int rather than IntPtr, so callers get a bare number
        /// with no wrapper type.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-515)]
        int Handle {
            // The getter's TypeLibFunc value differs from the ones used on Redraw and the
            // active-window getters; it is still metadata only.
            [global::System.Runtime.InteropServices.DispIdAttribute(-515)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1088)))]
            get;
        }
        
        /// <summary>
        /// Version is a 4-byte float with only a getter, so managed code can read it but never set
        /// it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        float Version {
            [global::System.Runtime.InteropServices.DispIdAttribute(15)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1088)))]
            get;
        }
        
        /// <summary>
        /// ActiveCustomizeControl returns a command bar control interface with a getter only.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        ICommandBarControl_v1_0 ActiveCustomizeControl {
            [global::System.Runtime.InteropServices.DispIdAttribute(16)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// AlignToParent takes no arguments and returns nothing, so the only feedback is whether it
        /// throws: a failure HRESULT becomes a COMException.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AlignToParent();
        
        /// <summary>
        /// AutoAlignToParent is a separate read/write bool with its own DispId; nothing in this
        /// interface ties it to the AlignToParent method above.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        bool AutoAlignToParent {
            [global::System.Runtime.InteropServices.DispIdAttribute(18)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(18)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// About uses a negative DispId, as Font, BackColor, BorderStyle and Handle do. Negative
        /// values are reserved standard dispatch IDs rather than part of the type library's own 1,
        /// 2, 3 sequence.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-552)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void About();
        
        /// <summary>
        /// Strings cross as BSTRs. The marshaler allocates the BSTR for the call and frees it, and
        /// converts a returned BSTR into a managed string.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        string LanguageFile {
            [global::System.Runtime.InteropServices.DispIdAttribute(19)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The LanguageFile setter marshals the managed string into a fresh BSTR for the
            // duration of the call.
            [global::System.Runtime.InteropServices.DispIdAttribute(19)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
    }
    
    /// <summary version="1.0.0.0">
    /// Interface IDockWindowForm
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("DA5D445F-9753-415C-BBAD-B95462EC81E5")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockWindowForm : global::BrileRix.DockWindow {
        /// <summary>
        /// IDockWindowForm derives from DockWindow, but a ComImport interface builds its slot
        /// layout from its own declarations only. These five members therefore start right after
        /// the IDispatch methods, and base members do not occupy slots here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-801)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// Position crosses as the enum's integer. RelativeDockWindow is an object marshaled as a
        /// VARIANT because of UnmanagedType.Struct, and Optional lets callers that honor it leave
        /// the argument out.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dock([global::System.Runtime.InteropServices.In()] global::BrileRix.DockWindowPositionConstants Position, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object RelativeDockWindow);
        
        /// <summary>
        /// Activate has DispId 14 here, the same value IDockWindowForm_v1_0 gives its own Activate,
        /// so late-bound calls by ID reach the same-named method on either interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Activate();
        
        /// <summary>
        /// get_RelativeDockPosition is a property that takes an argument, so it is imported as a
        /// plain method with SpecialName. For a given DockWindowDockStateConstants value it returns
        /// a position; there is no matching setter.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        global::BrileRix.DockWindowPositionConstants get_RelativeDockPosition(global::BrileRix.DockWindowDockStateConstants DockState);
        
        /// <summary>
        /// Drag takes no arguments; like the other void members, it reports failure only by
        /// throwing.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(29)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Drag();
    }
    
    /// <summary version="1.0.0.0">
    /// Interface IDockWindowFormStyle
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("D8923755-AE3C-42D9-ABCD-76F658F67BF0")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Reflection.DefaultMemberAttribute("_Default")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockWindowFormStyle {
        /// <summary>
        /// IDockWindowFormStyle declares a single member, the by-value font assignment. Reading a
        /// font back is not available through this interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        void let_Font([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.IFontDisp ppVal);
    }
    
    /// <summary version="1.0.0.0">
    /// Interface IDockWindowForm_v1_0
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("031FD375-13B8-4483-81AF-1C81ABD2999D")]
    [global::System.Reflection.DefaultMemberAttribute("Form")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockWindowForm_v1_0 : global::BrileRix.DockWindow_v1_0 {
        
        /// <summary>
        /// IDockWindowForm_v1_0 redeclares its whole member list, including Delete, Dock and
        /// Activate, which also appear on IDockWindowForm. The two declarations are independent, so
        /// editing one leaves the other unchanged. ID is read-only and returned as a BSTR.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        string ID {
            [global::System.Runtime.InteropServices.DispIdAttribute(1)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Type is read-only and returns the DockWindowTypeConstants value as its integer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        global::BrileRix.DockWindowTypeConstants Type {
            [global::System.Runtime.InteropServices.DispIdAttribute(2)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Index is a read-only int; nothing here states whether it counts from zero or one.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        int Index {
            [global::System.Runtime.InteropServices.DispIdAttribute(3)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Name uses a negative, standard DispId, while its neighbours ID, Type and Index use the
        /// interface's own numbering.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-800)]
        string Name {
            [global::System.Runtime.InteropServices.DispIdAttribute(-800)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(-800)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// DockState is read/write and uses the same enum that get_RelativeDockPosition on
        /// IDockWindowForm takes as its argument.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        global::BrileRix.DockWindowDockStateConstants DockState {
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Visible is a read/write bool and follows the VARIANT_BOOL conversion, so true crosses as
        /// -1.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        bool Visible {
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Caption is a read/write string with a standard negative DispId; both accessors marshal
        /// it as a BSTR.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-518)]
        string Caption {
            [global::System.Runtime.InteropServices.DispIdAttribute(-518)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(-518)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// ImageID and the Image property below are separate members with distinct DispIds; nothing
        /// in this interface links one to the other.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        string ImageID {
            [global::System.Runtime.InteropServices.DispIdAttribute(6)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The ImageID setter carries the same TypeLibFunc flags as its getter, so both
            // accessors keep the metadata imported with them.
            [global::System.Runtime.InteropServices.DispIdAttribute(6)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Image is read/write as an IImage_v1_0 interface pointer; the setter passes a COM
        /// wrapper, or null, into the object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        IImage_v1_0 Image {
            [global::System.Runtime.InteropServices.DispIdAttribute(7)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(7)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Delete takes no arguments; what happens to the wrapper afterwards depends on the COM
        /// object and is not defined here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-801)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// Dock has the same signature and DispId as on IDockWindowForm, including the optional
        /// VARIANT argument for the relative dock window.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dock([global::System.Runtime.InteropServices.In()] global::BrileRix.DockWindowPositionConstants Position, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object RelativeDockWindow);
        
        /// <summary>
        /// Size returns the BrileRix.Size COM type, not a managed size struct, so reading its
        /// values makes further calls across the COM boundary.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        global::BrileRix.Size Size {
            [global::System.Runtime.InteropServices.DispIdAttribute(9)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Location, like Size, returns a COM object (BrileRix.Point) through an interface pointer
        /// and has no setter.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        global::BrileRix.Point Location {
            [global::System.Runtime.InteropServices.DispIdAttribute(10)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DockStudio points back to the IDockStudio_v1_0 that this window belongs to, so code
        /// holding only a window can reach the studio's collections and settings.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        IDockStudio_v1_0 DockStudio {
            [global::System.Runtime.InteropServices.DispIdAttribute(11)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Style returns a DockWindowStyle wrapper and has no setter, so styling is changed through
        /// the returned object rather than by replacing it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        global::BrileRix.DockWindowStyle Style {
            [global::System.Runtime.InteropServices.DispIdAttribute(12)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// DockWindows returns the same interface type as IDockStudio_v1_0.DockWindows, but under
        /// DispId 13 instead of 1, because DispIds are numbered per interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        IDockWindows_v1_0 DockWindows {
            [global::System.Runtime.InteropServices.DispIdAttribute(13)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Activate();
        
        /// <summary>
        /// Tag holds any VARIANT. When read back, the marshaler converts it to a boxed managed
        /// value, so a stored VT_I4 comes back as a boxed int.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        object Tag {
            [global::System.Runtime.InteropServices.DispIdAttribute(15)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            // Setting Tag converts the managed object to a VARIANT; a value the marshaler cannot
            // convert fails at the call.
            [global::System.Runtime.InteropServices.DispIdAttribute(15)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// Selected is another read/write VARIANT_BOOL property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        bool Selected {
            [global::System.Runtime.InteropServices.DispIdAttribute(16)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(16)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Form uses DispId 0, the default-member ID for late binding, which matches the
        /// DefaultMember attribute naming Form on this interface. It is marshaled as IDispatch, so
        /// whatever is assigned must support IDispatch.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0)]
        object Form {
            [global::System.Runtime.InteropServices.DispIdAttribute(0)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            get;
            // The Form setter passes the object as an IDispatch pointer and keeps the same
            // TypeLibFunc flags as the getter.
            [global::System.Runtime.InteropServices.DispIdAttribute(0)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(1024)))]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IDispatch)]
            set;
        }
        
        /// <summary>
        /// AutoUnloadForm uses DispId 100, apart from the 0–16 range used by the other members, and
        /// is a read/write bool.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(100)]
        bool AutoUnloadForm {
            [global::System.Runtime.InteropServices.DispIdAttribute(100)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [global::System.Runtime.InteropServices.DispIdAttribute(100)]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: global::System.Runtime.InteropServices.In()]
            set;
        }
    }
    
    /// <summary version="1.0.0.0">
    /// Interface IDockWindowStyle
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("6353764D-47E6-4798-87E7-2723766BC5CB")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Reflection.DefaultMemberAttribute("_Default")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockWindowStyle {
        /// <summary>
        /// IDockWindowStyle has the same single let_Font shape as IDockWindowFormStyle but its own
        /// GUID, so the two are distinct interfaces and a cast asks the object for each one
        /// separately.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        void let_Font([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.IFontDisp ppVal);
    }
    
    /// <summary version="1.0.0.0">
    /// Interface IDockWindowTabStyle
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute("E56A70CC-45B5-4F21-B733-E23A4843538A")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4304)))]
    [global::System.Reflection.DefaultMemberAttribute("_Default")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IDockWindowTabStyle {
        /// <summary>
        /// IDockWindowTabStyle declares two by-value font assignments. Their order fixes the slots,
        /// so let_Font comes first and let_SelectedFont second.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-512)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        void let_Font([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.IFontDisp ppVal);
        
        /// <summary>
        /// let_SelectedFont uses DispId 4, not the Font-style value on let_Font. Late-bound callers
        /// reach the two setters by different IDs, and each takes an IFontDisp.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        void let_SelectedFont([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.IFontDisp ppVal);
    }
}
