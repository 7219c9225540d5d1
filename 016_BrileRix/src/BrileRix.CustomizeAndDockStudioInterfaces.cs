/*
 * Declares COM interop interfaces that let managed code drive external COM controls. Each
 * interface is bound to a COM interface by its Guid, and no member has a managed body, so the
 * runtime forwards every call to the underlying COM object. The _v1_0 interfaces carry the fuller
 * surface: source objects (Categories, Category, CommandBars, Control), a SelectedItem, Font, and
 * for the image editor a picture and mask with shift, apply and discard operations. The other
 * interfaces expose a smaller set: a font setter, Refresh, About, and Assign or AlignToParent. The
 * types line up across interfaces, so the ICategory_v1_0 returned by a categories list's
 * SelectedItem is the type that a commands list's Category accepts.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means an instance comes from casting a COM object, and the cast is checked against
    /// this Guid as the interface ID. Changing the Guid makes that cast fail. For a vtable-bound
    /// interface, slots follow declaration order, so members must not be reordered, inserted or
    /// removed.
    /// </summary>
    [ComImport, Guid("8C97DF0A-1AF9-4749-A553-2B5852D72A91"), TypeLibType(0x10d0)]
    public interface ICustomizeCommandsList
    {
        /// <summary>
        /// DispId -512 is the standard OLE ID for the Font property. SpecialName with the let_
        /// prefix marks this as the by-value put of Font. No getter is declared here, so the font
        /// can be written through this interface but not read back.
        /// </summary>
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
        /// <summary>
        /// DispId -550 is the standard OLE Refresh ID, so late-bound callers that use the stock ID
        /// reach this method.
        /// </summary>
        [DispId(-550), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Refresh();
        /// <summary>
        /// DispId -552 is the standard OLE AboutBox ID. It takes no arguments and returns nothing.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void About();
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Exposes a settable collection of categories and a read-only selection from it.
    /// </summary>
    [ComImport, Guid("1C9F9967-1567-48A4-8AED-02DFD5504286"), TypeLibType(0x10d0)]
    public interface ICustomizeCategoriesList_v1_0
    {
        /// <summary>
        /// Both accessors pass a raw COM interface pointer because of MarshalAs(Interface), not a
        /// VARIANT. A null set passes a null pointer, and the COM object decides how to handle it.
        /// </summary>
        [DispId(1)]
        ICategories_v1_0 Categories { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The property's set is the by-reference put, and let_Font below is the by-value put. Both
        /// share DispId -512, so dispatch callers pick between them by invoke kind, not by ID.
        /// </summary>
        [DispId(-512)]
        IFontDisp Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] set; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512), SpecialName]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        /// <summary>
        /// Read-only here. It returns the ICategory_v1_0 type that
        /// ICustomizeCommandsList_v1_0.Category can be set to.
        /// </summary>
        [DispId(2)]
        ICategory_v1_0 SelectedItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Lists the commands of one category, with a selection that can be read and written and a
    /// display style.
    /// </summary>
    [ComImport, Guid("57A79B38-E0FD-46FC-B533-63F42CDFCDD4"), TypeLibType(0x10d0)]
    public interface ICustomizeCommandsList_v1_0
    {
        /// <summary>
        /// Takes a single ICategory_v1_0, for example the SelectedItem of a categories list.
        /// </summary>
        [DispId(1)]
        ICategory_v1_0 Category { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(-512)]
        IFontDisp Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] set; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(-512)]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        /// <summary>
        /// Unlike the categories and toolbars lists, this SelectedItem has a setter, so the
        /// selection can be driven from managed code.
        /// </summary>
        [DispId(2)]
        Command_v1_0 SelectedItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The enum has no MarshalAs, so it crosses as its underlying integer. The member values of
        /// CustomizeCommandsListStyleConstants define the valid range.
        /// </summary>
        [DispId(3)]
        CustomizeCommandsListStyleConstants Style { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void About();
    }
}

namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Describes one drag operation. Every member is read-only except Cursor.
    /// </summary>
    [ComImport, Guid("1C14E221-6231-42EB-8F2C-D3CFABD23379"), TypeLibType(0x10d0)]
    public interface ICustomizeDragInfo_v1_0
    {
        /// <summary>
        /// Command and CommandBarControl are separate getters for the dragged item. Which of them
        /// is populated depends on the COM object.
        /// </summary>
        [DispId(1)]
        Command_v1_0 Command { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(2)]
        ICommandBarControl_v1_0 CommandBarControl { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// X and Y are single-precision floats read from the COM side, and no unit is stated here.
        /// </summary>
        [DispId(3)]
        float X { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(4)]
        float Y { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Returns the same CommandBar_v1_0 type as ICustomizeToolBarsList_v1_0.SelectedItem.
        /// </summary>
        [DispId(5)]
        CommandBar_v1_0 DropTargetCommandBar { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Cursor is the only settable member, so it is how a handler reading this object can
        /// change the drag feedback.
        /// </summary>
        [DispId(6)]
        CustomizeDragCursorConstants Cursor { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Has no readable state. It offers a font setter, a key-assignment call and About.
    /// </summary>
    [ComImport, Guid("5610F292-D81E-4412-9D5C-A74608F2C9A0"), TypeLibType(0x10d0)]
    public interface ICustomizeHotKeysEdit
    {
        [DispId(-512), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        /// <summary>
        /// Both arguments are enums passed by value as integers, one for modifier flags and one for
        /// the key code. Late-bound callers reach this method by DispId 5.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Assign(HotKeyModifierConstants KeyModifiers, HotKeyCodeConstants KeyCode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}

namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("2ED3E4BF-30BF-4D63-8B1F-7DA5C3E77EAE"), TypeLibType(0x10d0)]
    public partial interface ICustomizeImageEdit
    {
        /// <summary>
        /// The DispIds here match the same-named members of ICustomizeImageEdit_v1_0 (6 to 10, 0x10
        /// and 0x11). Dispatch calls that use those IDs therefore reach the same operations through
        /// either interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void Clear();
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShiftLeft();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void ShiftUp();
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShiftRight();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void ShiftDown();
        /// <summary>
        /// 0x10 and 0x11 are 16 and 17. They follow the IDs 11 to 15 that ICustomizeImageEdit_v1_0
        /// gives to its CanShift flags and Changed.
        /// </summary>
        [DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ApplyChanges();
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DiscardChanges();
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void About();
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Edits an image held as a picture plus mask, tied to a command bar control. Edits are pending
    /// until ApplyChanges or DiscardChanges is called.
    /// </summary>
    [ComImport, Guid("2BB62140-A553-4E5D-9414-CFFD0D93EB15"), TypeLibType(0x10d0)]
    public interface ICustomizeImageEdit_v1_0
    {
        [DispId(1)]
        ICommandBarControl_v1_0 Control { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Picture and Mask are separate IPictureDisp objects with their own getters and setters,
        /// so setting one leaves the other as it was.
        /// </summary>
        [DispId(2), ComAliasName("stdole.IPictureDisp")]
        IPictureDisp Picture { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] set; }
        [DispId(3), ComAliasName("stdole.IPictureDisp")]
        IPictureDisp Mask { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] set; }
        /// <summary>
        /// OLE_COLOR is a 32-bit value with red in the low byte for RGB colors. For example, pure
        /// red is 0x000000FF and pure blue is 0x00FF0000. Declaring it as uint keeps colors with
        /// the high bit set from turning negative.
        /// </summary>
        [DispId(4), ComAliasName("stdole.OLE_COLOR")]
        uint Color { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        /// <summary>
        /// A plain bool in a COM interface marshals as VARIANT_BOOL by default.
        /// </summary>
        [DispId(5)]
        bool ShowGrid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void ShiftLeft();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void ShiftUp();
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShiftRight();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void ShiftDown();
        /// <summary>
        /// The four CanShift flags are read-only and pair by name with ShiftLeft, ShiftUp,
        /// ShiftRight and ShiftDown. The interface does not enforce any link between them, so
        /// whatever rule joins them lives in the COM object.
        /// </summary>
        [DispId(11)]
        bool CanShiftLeft { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(12)]
        bool CanShiftUp { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(13)]
        bool CanShiftRight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(14)]
        bool CanShiftDown { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Changed is read-only. From managed code it can be checked before choosing ApplyChanges
        /// or DiscardChanges.
        /// </summary>
        [DispId(15)]
        bool Changed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(0x400)] get; }
        /// <summary>
        /// ApplyChanges and DiscardChanges take no arguments and return nothing, so whether either
        /// one succeeded can only be seen by reading Changed or Picture afterward.
        /// </summary>
        [DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ApplyChanges();
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DiscardChanges();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Its members match those of ICustomizeCommandsList: a font setter, Refresh and About, with no
    /// selection or source property.
    /// </summary>
    [ComImport, Guid("B850E91D-9D4B-472F-8BD1-84C1F3F87217"), TypeLibType(0x10d0)]
    public interface ICustomizeToolBarsList
    {
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}

namespace BrileRix
{
    using stdole;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("364F3975-B54A-46C9-A68D-5A213E261E63"), TypeLibType(0x10d0)]
    public interface ICustomizeToolBarsList_v1_0
    {
        /// <summary>
        /// Both accessors pass the ICommandBars_v1_0 interface pointer directly, without
        /// TypeLibFunc flags, unlike Categories and Category.
        /// </summary>
        [DispId(1)]
        ICommandBars_v1_0 CommandBars { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(-512)]
        IFontDisp Font { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] set; }
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] IFontDisp ppVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-550)]
        void Refresh();
        /// <summary>
        /// Read-only. It returns the bar chosen in the list as the same type that
        /// ICustomizeDragInfo_v1_0 reports as DropTargetCommandBar.
        /// </summary>
        [DispId(2)]
        CommandBar_v1_0 SelectedItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}

namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(0x10d0), Guid("EF0BCFCC-10AE-4A22-86BB-A8262477057C")]
    public partial interface IDockStudio
    {
        /// <summary>
        /// Same by-value font put as the other small interfaces. It uses DispId -512 with no
        /// matching getter.
        /// </summary>
        [DispId(-512), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void let_Font([In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
        /// <summary>
        /// Takes no arguments and returns nothing. It is reached by DispId 0x11, which is 17.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        void AlignToParent();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void About();
    }
}
