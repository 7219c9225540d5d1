/*
 * Declares a COM interface to an unmanaged style object, exposing visual settings such as colors,
 * border, font, drag handles and caption style as properties. With no InterfaceType attribute, a
 * ComImport interface defaults to dual. Late-bound callers therefore reach a member by the DispId
 * on its accessor, while early-bound callers reach it by its position in the declaration. Colors
 * travel as uint OLE_COLOR values and the font as a stdole.IFontDisp interface pointer.
 */
namespace BrileRix
{
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultMember marks _Default as the default member for reflection and late-bound languages.
    /// The declaration order below fixes the native vtable slots, so adding, removing or reordering
    /// members sends early-bound calls to a different native method.
    /// </summary>
    [ComImport, GuidAttribute("DDA92451-D782-4B84-9019-4188751ABAB8"), DefaultMember("_Default"), TypeLibType((short) 0x10d0)]
    public interface ICommandBarToolBarStyle_v1_0
    {
        /// <summary>
        /// Read-only value member at DispId 0. The VARIANT the object returns arrives as a boxed
        /// .NET value.
        /// </summary>
        [DispId(0)]
        object _Default
        {
            [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(0)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
        }
        [DispId(-520)]
        AppearanceConstants Appearance
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-520)]
            get;
            [DispId(-520), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        [DispId(-504)]
        BorderStyleConstants BorderStyle
        {
            [DispId(-504), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(-504), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// OLE_COLOR packs red, green and blue into the low three bytes as 0x00BBGGRR, so pure red
        /// is 0x000000FF and pure blue is 0x00FF0000. Using uint keeps system-color values, which
        /// have the high byte 0x80, positive.
        /// </summary>
        [DispId(-501), ComAliasName("stdole.OLE_COLOR")]
        uint BackColor
        {
            [DispId(-501), MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(-501), MethodImpl(MethodImplOptions.InternalCall)]
            [param: ComAliasName("stdole.OLE_COLOR"), In]
            set;
        }
        [DispId(-513), ComAliasName("stdole.OLE_COLOR")]
        uint ForeColor
        {
            [DispId(-513), MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-513)]
            [param: In, ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        /// <summary>
        /// The property itself carries no DispId. Its get and set accessors both use -512, the same
        /// DispId as let_Font below, so all three address one dispatch member.
        /// </summary>
        stdole.IFontDisp Font
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-512)]
            [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(-512)]
            [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")]
            set;
        }
        /// <summary>
        /// A separate by-value assignment to that same font member. As a plain method it also takes
        /// its own vtable slot, between the Font accessors and HighlightBackColor.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(-512)]
        void let_Font([MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp"), In] stdole.IFontDisp ppVal);
        /// <summary>
        /// The highlight colors use the same OLE_COLOR encoding as BackColor and ForeColor.
        /// </summary>
        [DispId(1), ComAliasName("stdole.OLE_COLOR")]
        uint HighlightBackColor
        {
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
            [param: ComAliasName("stdole.OLE_COLOR"), In]
            set;
        }
        [ComAliasName("stdole.OLE_COLOR"), DispId(2)]
        uint HighlightForeColor
        {
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        /// <summary>
        /// DispIds 100, 0x65 and 0x66 are the consecutive values 100, 101 and 102.
        /// </summary>
        [DispId(100)]
        DragHandleConstants DragHandles
        {
            [DispId(100), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(100)]
            [param: In]
            set;
        }
        [DispId(0x65)]
        CommandBarCaptionStyleConstants CaptionStyle
        {
            [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        /// <summary>
        /// Typed as ValueConstants rather than bool, so callers pass a member of that enumeration,
        /// whose values are defined elsewhere.
        /// </summary>
        [DispId(0x66)]
        ValueConstants LargeIcons
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x66)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x66)]
            [param: In]
            set;
        }
    }
}
