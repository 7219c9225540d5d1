/*
 * Declares managed bindings to a COM command-bar component. Each class is a ComImport type that
 * COM creates from its Guid, each enum mirrors integer constants the component exchanges, and
 * CommandBar_v1_0 is a dual interface describing a bar's properties. No member has a managed body:
 * the runtime forwards every call to the COM object, and late-bound callers find each member by
 * its DispId. Classes that declare ComSourceInterfaces also implement an _Event interface, which
 * turns the component's connection-point callbacks into .NET events.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace BrileRix
{

    using stdole;

    #region CommandBarControlClass
    /// <summary>
    /// Constructing this class asks COM to create the object registered under the Guid, so
    /// construction throws if the component is not registered. ClassInterface None means no class
    /// interface is generated, so callers reach the members through ICommandBarControl or
    /// CommandBarControl. DefaultMember names _Default as the value member for late-bound use.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("66DAB9DF-AE95-45B0-980D-4136F37F5A13"), DefaultMember("_Default")]
    public class CommandBarControlClass : ICommandBarControl, CommandBarControl
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means the runtime supplies the body and
        /// forwards the call to the COM object. Late-bound callers reach Delete by DispId -801, so
        /// that number must match the server.
        /// </summary>
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Delete();
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void ResetImage();
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void CopyImage();
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void PasteImage();
        /// <summary>
        /// FHidden keeps this member out of type-library browsers and IntelliSense. Flags is still
        /// passed to COM as a plain int by value.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void _Reserved01([In] int Flags);
        [DispId(23)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void SetFocus();
    }
    #endregion

    #region CommandBarControlsClass
    /// <summary>
    /// Implementing IEnumerable alongside the COM interfaces lets C# foreach walk the controls,
    /// with GetEnumerator below bridging to the COM enumerator.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("28887061-4365-4D73-9168-CBFE8BE00294")]
    public class CommandBarControlsClass : ICommandBarControls, CommandBarControls, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM enumeration id. The server returns an IEnumVARIANT, and
        /// the custom marshaler named in the return attribute wraps it as an IEnumerator. Each item
        /// therefore arrives as an object that the caller must cast.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// This hidden Add under DispId 2 returns the older ICommandBarControl_v1_0 interface.
        /// Command travels as a VARIANT, so any value COM can wrap may be passed. Omitting
        /// InsertBefore sends -1.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern ICommandBarControl_v1_0 Add_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Command, [Optional, DefaultParameterValue(-1), In] int InsertBefore);
        /// <summary>
        /// A failing HRESULT from the server, for example one caused by a bad index, surfaces in
        /// .NET as an exception rather than a return code.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Swap([In] int Index1, [In] int Index2);
        /// <summary>
        /// This Add takes the same arguments as Add_v1_0 but has its own DispId and returns
        /// CommandBarControl. For example, Add(cmd) passes InsertBefore = -1 to the server, while
        /// Add(cmd, 2) passes 2.
        /// </summary>
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern CommandBarControl Add([In, MarshalAs(UnmanagedType.Struct)] object Command, [Optional, DefaultParameterValue(-1), In] int InsertBefore);
    }
    #endregion

    #region CommandBarCustomizeMenuConstants enum

    /// <summary>
    /// Enum values cross the COM boundary as plain ints, so each explicit number must equal the
    /// component's constant. Renumbering a member changes what the server receives.
    /// </summary>
    [Guid("EB2C5943-242E-41B7-B959-9EC0B3920B86")]
    public enum CommandBarCustomizeMenuConstants
    {
        /// <summary>
        /// Inherit is the only negative member, so code that uses these values as array indexes or
        /// as unsigned numbers must allow for -1.
        /// </summary>
        dsxpCommandBarCustomizeMenuInherit = -1,
        dsxpCommandBarCustomizeMenuNone = 0,
        dsxpCommandBarCustomizeMenuToolbar = 1,
    }

    #endregion

    #region CommandBarDockStateConstants enum

    [Guid("3786D517-9E73-40FF-BFCB-1301F8C9883D")]
    public enum CommandBarDockStateConstants
    {
        /// <summary>
        /// Docked is 0, so an uninitialized field of this enum reads as docked.
        /// </summary>
        dsxpCommandBarDockStateDocked = 0,
        dsxpCommandBarDockStateFloating = 1,
    }

    #endregion

    #region CommandBarMenuBarClass
    /// <summary>
    /// The ComSourceInterfaces string lists event interfaces separated by nulls and ends with a
    /// double null, the format that attribute expects. Implementing _ICommandBarMenuBarEvents_Event
    /// lets handlers be attached with +=. When a handler is added, the runtime connects to the COM
    /// connection point.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICommandBarMenuBarEvents\0\0"), Guid("187A8E40-9EDE-44CC-AB98-FAEF77FEFC41"), DefaultMember("_Default")]
    public class CommandBarMenuBarClass : ICommandBarMenuBar, CommandBarMenuBar, _ICommandBarMenuBarEvents_Event
    {
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
        /// <summary>
        /// X and Y travel as VARIANTs. An omitted optional object argument reaches COM as a
        /// missing-parameter VARIANT, so the component chooses the coordinates itself.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Dock([In] CommandBarPositionConstants Position, [Optional, In, MarshalAs(UnmanagedType.Struct)] object X, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Y);
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Delete();
    }
    #endregion

    #region CommandBarMenuBarStyleClass
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("0499D34C-FD8B-4A57-A44F-713034F2014E"), DefaultMember("_Default")]
    public class CommandBarMenuBarStyleClass : ICommandBarMenuBarStyle, CommandBarMenuBarStyle
    {
        /// <summary>
        /// The let_ prefix together with SpecialName marks this as the by-value property-put
        /// accessor of Font, which callers invoke directly as a method. -512 is the stock Font
        /// dispatch id. The argument must implement stdole.IFontDisp, because it is passed as that
        /// interface pointer.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarPopupBarClass
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICommandBarPopupBarEvents\0\0"), Guid("C79F653C-2B55-49AA-8D2C-8E317799334A"), DefaultMember("_Default")]
    public class CommandBarPopupBarClass : ICommandBarPopupBar, CommandBarPopupBar, _ICommandBarPopupBarEvents_Event
    {
        /// <summary>
        /// Reset uses DispId 8 here, on the menu, popup-menu, status and tool bar classes, and on
        /// CommandBar_v1_0. A late-bound Reset therefore resolves the same way on each of them.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
    }
    #endregion

    #region CommandBarPopupBarStyleClass
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("1F43447E-8736-4316-BC7F-686A52589A09"), DefaultMember("_Default")]
    public class CommandBarPopupBarStyleClass : ICommandBarPopupBarStyle, CommandBarPopupBarStyle
    {
        /// <summary>
        /// This setter has the same signature and DispId as the font setters on the other style
        /// classes.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarPopupMenuBarClass
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICommandBarPopupMenuBarEvents\0\0"), Guid("AF0882F4-9C65-4375-9AE6-1FF583A3E792"), DefaultMember("_Default")]
    public class CommandBarPopupMenuBarClass : ICommandBarPopupMenuBar, CommandBarPopupMenuBar, _ICommandBarPopupMenuBarEvents_Event
    {
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
    }
    #endregion

    #region CommandBarPopupMenuBarStyleClass
    /// <summary>
    /// This class has only the shared font setter on the class itself. Any other members come
    /// through its interfaces.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("E0E2F28B-4F51-42D2-A4B7-3CC85B6C0BD2"), DefaultMember("_Default")]
    public class CommandBarPopupMenuBarStyleClass : ICommandBarPopupMenuBarStyle, CommandBarPopupMenuBarStyle
    {
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarPositionConstants enum

    /// <summary>
    /// These values are Dock's Position argument. The four sides take 0 to 3 in the order left,
    /// top, right, bottom.
    /// </summary>
    [Guid("5DE0AC25-95A5-4AC6-8FC1-990B2E94A45F")]
    public enum CommandBarPositionConstants
    {
        dsxpCommandBarPositionLeft = 0,
        dsxpCommandBarPositionTop = 1,
        dsxpCommandBarPositionRight = 2,
        dsxpCommandBarPositionBottom = 3,
    }

    #endregion

    #region CommandBarStatusBarClass
    /// <summary>
    /// Unlike the menu and tool bar classes, this class declares no Dock; it adds only Delete and
    /// Reset.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICommandBarStatusBarEvents\0\0"), Guid("9364B2EE-6421-4652-8AF2-BF7E43E70065"), DefaultMember("_Default")]
    public class CommandBarStatusBarClass : ICommandBarStatusBar, CommandBarStatusBar, _ICommandBarStatusBarEvents_Event
    {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Delete();
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
    }
    #endregion

    #region CommandBarStatusBarStyleClass
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("EB681C6B-5356-4D57-B4EB-71B1C9B512F6"), DefaultMember("_Default")]
    public class CommandBarStatusBarStyleClass : ICommandBarStatusBarStyle, CommandBarStatusBarStyle
    {
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarStyleClass
    /// <summary>
    /// This class implements the general ICommandBarStyle rather than a style interface for one
    /// kind of bar.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("74EF8D85-7652-4011-9376-F436E399CE88"), DefaultMember("_Default")]
    public class CommandBarStyleClass : ICommandBarStyle, CommandBarStyle
    {
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarToolBarClass
    /// <summary>
    /// This class mirrors CommandBarMenuBarClass: Reset under 8, Dock under 100 and Delete under
    /// -801, with events from _ICommandBarToolBarEvents.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrileRix._ICommandBarToolBarEvents\0\0"), Guid("D0C7BA12-C945-4EF0-B9C9-314B25088EB6"), DefaultMember("_Default")]
    public class CommandBarToolBarClass : ICommandBarToolBar, CommandBarToolBar, _ICommandBarToolBarEvents_Event
    {
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Reset();
        /// <summary>
        /// The attributes on X and Y appear in a different order than on the menu bar's Dock, which
        /// changes nothing in how they are marshalled.
        /// </summary>
        [DispId(100)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Dock([In] CommandBarPositionConstants Position, [Optional, MarshalAs(UnmanagedType.Struct), In] object X, [Optional, MarshalAs(UnmanagedType.Struct), In] object Y);
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void Delete();
    }
    #endregion

    #region CommandBarToolBarStyleClass
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("8D4552A0-B8B5-47F4-8F19-AFE1F3F9220F"), DefaultMember("_Default")]
    public class CommandBarToolBarStyleClass : ICommandBarToolBarStyle, CommandBarToolBarStyle
    {
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        public virtual extern void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
    }
    #endregion

    #region CommandBarTypeConstants enum

    /// <summary>
    /// CommandBar_v1_0.Type returns one of these values. There is one value for each of the five
    /// bar classes above that raise events.
    /// </summary>
    [Guid("A3C80811-919B-4026-AD14-4D7CF2DC18D2")]
    public enum CommandBarTypeConstants
    {
        dsxpCommandBarTypeMenuBar = 0,
        dsxpCommandBarTypeToolBar = 1,
        dsxpCommandBarTypePopupBar = 2,
        dsxpCommandBarTypePopupMenuBar = 3,
        dsxpCommandBarTypeStatusBar = 4,
    }

    #endregion

    #region CommandBar_v1_0 interface

    /// <summary>
    /// A ComImport interface with no InterfaceType attribute is treated as dual, so early-bound
    /// calls go through vtable slots assigned in declaration order. Inserting, removing or
    /// reordering members shifts those slots and sends calls to the wrong COM method, even though
    /// the DispIds still work for late binding. The TypeLibType flags only record how the type
    /// library describes the interface; they do not change how the runtime calls it.
    /// </summary>
    [ComImport, Guid("213D1CEF-F202-4111-A562-714539FF6E90"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), DefaultMember("_Default")]
    public interface CommandBar_v1_0
    {
        /// <summary>
        /// DispId 0 is the COM value id, used when late-bound code reads or assigns the object
        /// itself as a value. It travels as a VARIANT in both directions.
        /// </summary>
        [DispId(0)]
        object _Default
        {
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [return: MarshalAs(UnmanagedType.Struct)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(0)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In, MarshalAs(UnmanagedType.Struct)]
            set;
        }
        [DispId(-800)]
        string Name
        {
            [DispId(-800)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(-800)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }
        /// <summary>
        /// Name has a setter, but ID has only a getter, so managed code cannot change ID.
        /// </summary>
        [DispId(1)]
        string ID
        {
            [DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(2)]
        int Index
        {
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Type arrives from COM as an int and is cast to the enum without a check, so an unknown
        /// number appears as an unnamed enum value rather than causing an error.
        /// </summary>
        [DispId(3)]
        CommandBarTypeConstants Type
        {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// A bool with no MarshalAs in a COM interface is marshalled as VARIANT_BOOL, so the server
        /// sees -1 for true and 0 for false.
        /// </summary>
        [DispId(-514)]
        bool Enabled
        {
            [DispId(-514)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(-514)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            set;
        }
        /// <summary>
        /// Size and Location come back as interface pointers to objects, not as value structs. Each
        /// read is a separate COM call.
        /// </summary>
        [DispId(4)]
        Size Size
        {
            [DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(5)]
        Point Location
        {
            [DispId(5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// CommandBars and DockStudio return other objects of the component through their v1_0
        /// interfaces. FNonBrowsable only hides them from property browsers.
        /// </summary>
        [DispId(6)]
        ICommandBars_v1_0 CommandBars
        {
            [DispId(6)]
            [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(7)]
        IDockStudio_v1_0 DockStudio
        {
            [DispId(7)]
            [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Reset();
        /// <summary>
        /// Tag accepts and returns any value that marshals as a VARIANT.
        /// </summary>
        [DispId(9)]
        object Tag
        {
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.Struct)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In, MarshalAs(UnmanagedType.Struct)]
            set;
        }
        /// <summary>
        /// Controls returns the older ICommandBarControls_v1_0 interface, not the
        /// CommandBarControls type that CommandBarControlsClass implements.
        /// </summary>
        [DispId(11)]
        ICommandBarControls_v1_0 Controls
        {
            [DispId(11)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
    }
    #endregion

}
