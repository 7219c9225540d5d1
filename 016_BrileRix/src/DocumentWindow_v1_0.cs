/*
 * Declares the COM interface for one document window, and each member is a call into the BrileRix
 * COM server selected by its dispatch ID, with no body here. Properties cover identity (ID, Index,
 * Name), display (Caption, Icon, Visible, WindowState, Selected) and links to the owning
 * DockStudio and DocumentWindows collection. Previous and Next return the same interface type, so
 * neighbouring windows can be reached one step at a time. CanMoveTabGroup takes the same two
 * arguments as MoveTabGroup, so a move can be checked with identical values before it is made.
 */
namespace BrileRix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid ties the interface to that COM interface ID, so casting a COM
    /// object to it asks the object for this ID and fails if the Guid is changed.
    /// </summary>
    [ComImport, Guid("F92C9EEB-9FCF-4CA9-A3F5-8C03C23C3AA5"), TypeLibType((short)4304)]
    public interface DocumentWindow_v1_0
    {
        /// <summary>
        /// Each DispId must equal the number the server uses for that member, because late-bound
        /// calls find members by this number and not by name.
        /// </summary>
        [DispId(1)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(2)]
        DocumentWindowTypeConstants Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        [DispId(3)]
        int Index { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        /// <summary>
        /// Name uses the standard OLE dispatch ID -800 instead of the server's own small numbers,
        /// and both directions carry the string as a BSTR.
        /// </summary>
        [DispId(-800)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(-800)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(-800)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(4)]
        bool Visible { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [param: In] set; }
        /// <summary>
        /// Caption likewise uses the standard OLE dispatch ID -518.
        /// </summary>
        [DispId(-518)]
        string Caption { [MethodImpl(MethodImplOptions.InternalCall), DispId(-518)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(-518)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// The icon crosses as an OLE picture interface pointer, both when read and when set.
        /// </summary>
        [ComAliasName("stdole.IPictureDisp"), DispId(5)]
        stdole.IPictureDisp Icon { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] set; }
        /// <summary>
        /// Delete uses the standard OLE delete dispatch ID -801, the same number HotKeyClass.Delete
        /// uses.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-801)]
        void Delete();
        /// <summary>
        /// Size and Location come back as interface pointers of this namespace's Size and Point
        /// types, not as value structs.
        /// </summary>
        [DispId(6)]
        Size Size { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(7)]
        Point Location { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(8)]
        IDockStudio_v1_0 DockStudio { [MethodImpl(MethodImplOptions.InternalCall), DispId(8), TypeLibFunc((short)0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(9)]
        DocumentWindowStateConstants WindowState { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] [param: In] set; }
        [DispId(10)]
        DocumentWindow_v1_0 Previous { [MethodImpl(MethodImplOptions.InternalCall), DispId(10), TypeLibFunc((short)0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(11)]
        DocumentWindow_v1_0 Next { [MethodImpl(MethodImplOptions.InternalCall), DispId(11), TypeLibFunc((short)0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// An omitted DocumentTabGroup becomes dsxpDocumentTabGroupActive; RelativeDocumentWindow
        /// is a VARIANT with no default value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        void MoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        [DispId(13)]
        DocumentWindowStyle Style { [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(14)]
        IDocumentWindows_v1_0 DocumentWindows { [MethodImpl(MethodImplOptions.InternalCall), DispId(14), TypeLibFunc((short)0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(15)]
        void Activate();
        /// <summary>
        /// Tag holds any value, marshalled as a VARIANT in both directions.
        /// </summary>
        [DispId(0x10)]
        object Tag { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)] [return: MarshalAs(UnmanagedType.Struct)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)]
        bool CanMoveTabGroup([In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        [DispId(0x12)]
        bool AutoDeleteOnHide { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)] [param: In] set; }
        [DispId(0x13)]
        bool Selected { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)] [param: In] set; }
    }
}
