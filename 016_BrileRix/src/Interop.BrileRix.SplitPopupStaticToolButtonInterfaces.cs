/*
 * Declares COM interop interfaces through which managed code calls split-popup, static and
 * tool-button command objects. Each interface is marked [ComImport] with a fixed Guid, so the
 * runtime treats it as an existing COM interface rather than defining a new one. Four of them
 * derive from Command and redeclare a few members under fixed DispIds. ICommandSplitPopupMenu_v1_0
 * instead lists its whole member set, each tagged with its DispId. Strings cross as BSTRs, object
 * values as VARIANTs and interface types as interface pointers.
 */
namespace BrileRix {
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;

    [DefaultMember("_Default")]
    [TypeLibType(0x10d0)]
    [Guid("7D949721-6382-4873-BF91-1D5642197CFE")]
    [ComImport]
    public interface ICommandSplitCustomPopup : Command {
        /// <summary>
        /// DispId -801 is also Delete's DispId in ICommandSplitPopupMenu_v1_0, so late-bound calls
        /// through either interface reach the same member.
        /// </summary>
        [DispId(-801)]
        void Delete();
        /// <summary>
        /// Both coordinates are required floats, unlike ShowPopup, whose coordinates may be
        /// omitted.
        /// </summary>
        [DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        /// <summary>
        /// TypeLibFunc 0x40 is the hidden flag, so type browsers leave this reserved entry out;
        /// Flags is handed to the COM object unchanged.
        /// </summary>
        [DispId(99), TypeLibFunc(0x40)]
        void _Reserved01([In] int Flags);
        /// <summary>
        /// Both coordinates are optional VARIANTs, so a caller may leave either out and pass values
        /// of any type the COM object accepts.
        /// </summary>
        [DispId(103)]
        void ShowPopup([In, Optional, MarshalAs(UnmanagedType.Struct)] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);
    }

    [DefaultMember("_Default"), TypeLibType(0x10d0)]
    [ComImport]
    [Guid("315766EB-6E40-475B-A6C2-E2183DC32929")]
    public interface ICommandSplitPopupMenu : Command {
        [DispId(-801)]
        void Delete();
        [DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        [DispId(99), TypeLibFunc(0x40)]
        void _Reserved01([In] int Flags);
        [DispId(103)]
        void ShowPopup([In, Optional, MarshalAs(UnmanagedType.Struct)] object X, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Y);
    }

    [Guid("00AFD53C-7AA9-4180-A7BF-EFF11EC0316C"), ComImport, DefaultMember("_Default"), TypeLibType(0x10d0)]
    public interface ICommandSplitPopupMenu_v1_0 : Command_v1_0 {
        /// <summary>
        /// DispId 0 together with DefaultMember makes _Default the value late-bound callers read or
        /// write when they use the object itself as a value; the 0x40 flag hides it.
        /// </summary>
        [DispId(0)]
        object _Default { [return: MarshalAs(UnmanagedType.Struct)] [TypeLibFunc((short)0x40), DispId(0)] get; [param: In, MarshalAs(UnmanagedType.Struct)] [DispId(0), TypeLibFunc((short)0x40)] set; }
        [DispId(2)]
        string ID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(2)] get; }
        [DispId(3)]
        int Index { [DispId(3)] get; }
        [DispId(-800)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [DispId(-800)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(-800)] set; }
        [DispId(4)]
        CommandTypeConstants Type { [DispId(4)] get; }
        [DispId(-514)]
        bool Enabled { [DispId(-514)] get; [param: In] [DispId(-514)] set; }
        [DispId(-801)]
        void Delete();
        [DispId(5)]
        IDockStudio_v1_0 DockStudio { [return: MarshalAs(UnmanagedType.Interface)] [TypeLibFunc((short)0x400), DispId(5)] get; }
        [DispId(6)]
        string TooltipText { [return: MarshalAs(UnmanagedType.BStr)] [DispId(6)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(6)] set; }
        [DispId(7)]
        string CategoryID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(7), TypeLibFunc((short)0x400)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [TypeLibFunc((short)0x400), DispId(7)] set; }
        [DispId(8)]
        ICategory_v1_0 Category { [return: MarshalAs(UnmanagedType.Interface)] [DispId(8)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(8)] set; }
        [DispId(9)]
        ICommands_v1_0 Commands { [return: MarshalAs(UnmanagedType.Interface)] [TypeLibFunc((short)0x400), DispId(9)] get; }
        [DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        [DispId(11)]
        string Description { [return: MarshalAs(UnmanagedType.BStr)] [DispId(11)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(11)] set; }
        [DispId(99), TypeLibFunc((short)0x40)]
        void _Reserved01([In] int Flags);
        [DispId(12)]
        object Tag { [return: MarshalAs(UnmanagedType.Struct)] [DispId(12)] get; [param: In, MarshalAs(UnmanagedType.Struct)] [DispId(12)] set; }
        [DispId(1)]
        bool Visible { [DispId(1)] get; [param: In] [DispId(1)] set; }
        [DispId(-518)]
        string Caption { [return: MarshalAs(UnmanagedType.BStr)] [DispId(-518)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(-518)] set; }
        [DispId(100)]
        ICommandBarPopupMenuBar_v1_0 CommandBar { [return: MarshalAs(UnmanagedType.Interface)] [DispId(100)] get; }
        [DispId(0x65)]
        CommandSplitPopupMenuStyle Style { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x65)] get; }
        [DispId(0x66)]
        CommandSplitPopupMenuBehaviour Behaviour { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x66)] get; }
        [DispId(103)]
        void ShowPopup([In, MarshalAs(UnmanagedType.Struct), Optional] object X, [In, MarshalAs(UnmanagedType.Struct), Optional] object Y);
        [DispId(104)]
        string ImageID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(104), TypeLibFunc((short)0x400)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(104), TypeLibFunc((short)0x400)] set; }
        [DispId(105)]
        IImage_v1_0 Image { [return: MarshalAs(UnmanagedType.Interface)] [DispId(105)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(105)] set; }
        [DispId(106)]
        string MRUControlID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(106), TypeLibFunc((short)0x400)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [TypeLibFunc((short)0x400), DispId(106)] set; }
        [DispId(107)]
        ICommandBarControl_v1_0 MRUControl { [return: MarshalAs(UnmanagedType.Interface)] [DispId(107)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [DispId(107)] set; }
    }

    [DefaultMember("_Default")]
    [Guid("95920AF4-4EC1-445B-AE8C-D2A8752EAAB0")]
    [TypeLibType(0x10d0), ComImport]
    public interface ICommandStatic : Command {
        [DispId(-801)]
        void Delete();
        [DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        [DispId(99), TypeLibFunc(0x40)]
        void _Reserved01([In] int Flags);
    }

    [Guid("1270A06C-D0FD-42B3-A100-D7A567B4B26F"), DefaultMember("_Default"), TypeLibType(0x10d0), ComImport]
    public interface ICommandToolButton : Command {
        [DispId(-801)]
        void Delete();
        [DispId(10)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        [DispId(99), TypeLibFunc(0x40)]
        void _Reserved01([In] int Flags);
    }
}
