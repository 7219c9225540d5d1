/*
 * Declares two COM-imported dual interfaces that let managed code drive a native command
 * collection and a category-list control through the runtime's COM interop. ICommands_v1_0 works
 * as a collection. Callers read items by a VARIANT index, count and enumerate them, create typed
 * commands through the Add methods, fetch them back as typed interfaces through the Get methods,
 * and read shared default style and behaviour objects. ICustomizeCategoriesList exposes stock
 * dispatch members for font, refresh and the about box. No member has a managed body: every call
 * goes through the runtime-callable wrapper to the COM object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Collections;
namespace BrileRix
{
	/// <summary>
	/// The Guid is the interface identifier used when the runtime queries the COM object for this
	/// interface, so it must match the native type library. The dual and dispatchable flags allow
	/// the members to be reached either through the vtable or through IDispatch by the DispIds
	/// below, so member order and DispIds must both stay in step with the native declaration.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("00D0BB35-3097-445A-981E-28BF0324530F")]
	public interface ICommands_v1_0 : IEnumerable
	{
		/// <summary>
		/// DispId 0 makes this the default member of the dispatch interface. The index is marshaled
		/// as a VARIANT, so the kind of key accepted is decided by the COM object, not by this
		/// declaration.
		/// </summary>
		[DispId(0)]
		Command_v1_0 this[[MarshalAs(UnmanagedType.Struct), In] object Index]
		{
			[TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(0), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(1)]
		int Count
		{
			[DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}
		/// <summary>
		/// DispId -4 is the standard new-enum member. The custom marshaler wraps the returned
		/// IEnumVARIANT as a managed IEnumerator, which lets foreach walk the collection. The new
		/// modifier hides the inherited IEnumerable method so that this declaration is the one
		/// bound to the COM slot.
		/// </summary>
		[DispId(-4), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new IEnumerator GetEnumerator();
		[DispId(2)]
		IDockStudio_v1_0 DockStudio
		{
			[TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(3)]
		IImages_v1_0 Images
		{
			[DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// Both positions are passed as VARIANTs, like the indexer, and the member is hidden from
		/// type-library browsers.
		/// </summary>
		[DispId(4), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
		void Swap([MarshalAs(UnmanagedType.Struct), In] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
		/// <summary>
		/// Name and Caption are sent as BSTRs and become empty strings when a C# caller omits them.
		/// Image and Category are optional VARIANTs with no default, so an omitted argument is
		/// passed as Type.Missing, which interop sends as a "parameter not found" VARIANT. The COM
		/// object then applies its own defaults.
		/// </summary>
		[DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandToolButton_v1_0 AddToolButton([Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Category);
		[DispId(11), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandPopupMenu_v1_0 AddPopupMenu([MarshalAs(UnmanagedType.BStr), Optional, In, DefaultParameterValue("")] string Name, [MarshalAs(UnmanagedType.BStr), Optional, In, DefaultParameterValue("")] string Caption, [In, MarshalAs(UnmanagedType.Struct), Optional] object Image, [In, MarshalAs(UnmanagedType.Struct), Optional] object Category);
		[DispId(12), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandPopup_v1_0 AddPopup([In, DefaultParameterValue(""), Optional, MarshalAs(UnmanagedType.BStr)] string Name, [Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr), In] string Caption, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Image, [Optional, MarshalAs(UnmanagedType.Struct), In] object Category);
		/// <summary>
		/// Unlike the button and menu factories, this one takes a Label and an initial Text in
		/// place of a Caption. All three strings default to empty.
		/// </summary>
		[DispId(13), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandEdit_v1_0 AddEdit([DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr), Optional] string Name, [DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr), In, Optional] string Label, [In, DefaultParameterValue(""), Optional, MarshalAs(UnmanagedType.BStr)] string Text, [In, MarshalAs(UnmanagedType.Struct), Optional] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);
		[DispId(14), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandSplitPopupMenu_v1_0 AddSplitPopupMenu([DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr), Optional, In] string Name, [In, MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] string Caption, [In, MarshalAs(UnmanagedType.Struct), Optional] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);
		[DispId(15), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandComboBox_v1_0 AddComboBox([Optional, DefaultParameterValue(""), In, MarshalAs(UnmanagedType.BStr)] string Name, [DefaultParameterValue(""), Optional, In, MarshalAs(UnmanagedType.BStr)] string Label, [DefaultParameterValue(""), Optional, In, MarshalAs(UnmanagedType.BStr)] string Text, [MarshalAs(UnmanagedType.Struct), In, Optional] object Image, [MarshalAs(UnmanagedType.Struct), In, Optional] object Category);
		/// <summary>
		/// This factory and AddMRUFileList take no Image argument, only the Name, the Caption and
		/// an optional Category.
		/// </summary>
		[DispId(16), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandWindowList_v1_0 AddWindowList([MarshalAs(UnmanagedType.BStr), DefaultParameterValue(""), Optional, In] string Name, [MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue(""), In] string Caption, [In, MarshalAs(UnmanagedType.Struct), Optional] object Category);
		[DispId(17), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandMRUFileList_v1_0 AddMRUFileList([In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Name, [DefaultParameterValue(""), In, Optional, MarshalAs(UnmanagedType.BStr)] string Caption, [In, MarshalAs(UnmanagedType.Struct), Optional] object Category);
		/// <summary>
		/// DispIds 50 to 58 follow the same order as the factories at 10 to 17, with 50 as the
		/// general style ahead of the eight typed ones. A new command kind therefore needs an entry
		/// in each numbered block.
		/// </summary>
		[DispId(50)]
		CommandStyle DefaultStyle
		{
			[DispId(50), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(51)]
		CommandToolButtonStyle DefaultToolButtonStyle
		{
			[DispId(51), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(52)]
		CommandPopupMenuStyle DefaultPopupMenuStyle
		{
			[DispId(52), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(53)]
		CommandPopupStyle DefaultPopupStyle
		{
			[DispId(53), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(54)]
		CommandEditStyle DefaultEditStyle
		{
			[DispId(54), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(55)]
		CommandSplitPopupMenuStyle DefaultSplitPopupMenuStyle
		{
			[DispId(55), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(56)]
		CommandComboBoxStyle DefaultComboBoxStyle
		{
			[DispId(56), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(57)]
		CommandWindowListStyle DefaultWindowListStyle
		{
			[DispId(57), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(58)]
		CommandMRUFileListStyle DefaultMRUFileListStyle
		{
			[DispId(58), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// The behaviour getters at 150 to 158 mirror the style getters at 50 to 58 one for one.
		/// Each returns a COM interface pointer that the runtime wraps in a managed object.
		/// </summary>
		[DispId(150)]
		CommandBehaviour DefaultBehaviour
		{
			[DispId(150), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(151)]
		CommandToolButtonBehaviour DefaultToolButtonBehaviour
		{
			[DispId(151), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(152)]
		CommandPopupMenuBehaviour DefaultPopupMenuBehaviour
		{
			[DispId(152), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(153)]
		CommandPopupBehaviour DefaultPopupBehaviour
		{
			[DispId(153), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(154)]
		CommandEditBehaviour DefaultEditBehaviour
		{
			[DispId(154), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(155)]
		CommandSplitPopupMenuBehaviour DefaultSplitPopupMenuBehaviour
		{
			[DispId(155), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(156)]
		CommandComboBoxBehaviour DefaultComboBoxBehaviour
		{
			[DispId(156), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(157)]
		CommandWindowListBehaviour DefaultWindowListBehaviour
		{
			[DispId(157), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		[DispId(158)]
		CommandMRUFileListBehaviour DefaultMRUFileListBehaviour
		{
			[DispId(158), MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}
		/// <summary>
		/// DispIds 250 to 257 repeat the factory order. Each getter takes the same VARIANT index as
		/// the default indexer but returns the specific command interface, where the indexer
		/// returns Command_v1_0.
		/// </summary>
		[DispId(250), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandToolButton_v1_0 GetToolButton([In, MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(251), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandPopupMenu_v1_0 GetPopupMenu([In, MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(252), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandPopup_v1_0 GetPopup([MarshalAs(UnmanagedType.Struct), In] object Index);
		[DispId(253), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandEdit_v1_0 GetEdit([In, MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(254), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandSplitPopupMenu_v1_0 GetSplitPopupMenu([MarshalAs(UnmanagedType.Struct), In] object Index);
		[MethodImpl(MethodImplOptions.InternalCall), DispId(255)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandComboBox_v1_0 GetComboBox([In, MarshalAs(UnmanagedType.Struct)] object Index);
		[DispId(256), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandWindowList_v1_0 GetWindowList([MarshalAs(UnmanagedType.Struct), In] object Index);
		[DispId(257), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ICommandMRUFileList_v1_0 GetMRUFileList([MarshalAs(UnmanagedType.Struct), In] object Index);
	}
	/// <summary>
	/// A second hidden dual interface with its own identifier. It carries only stock dispatch
	/// members, so a caller reaches it by casting the same runtime-callable wrapper rather than by
	/// any accessor declared here.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("89938B6D-6576-40D6-8F27-F0C645F82FAD")]
	public interface ICustomizeCategoriesList
	{
		/// <summary>
		/// DispId -512 is the stock Font property. The let_ prefix together with SpecialName marks
		/// this as a by-value property put, so the font object is handed over as an IFontDisp
		/// interface pointer rather than assigned by reference.
		/// </summary>
		[DispId(-512), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
		void let_Font([MarshalAs(UnmanagedType.Interface), In, ComAliasName("stdole.IFontDisp")] stdole.IFontDisp ppVal);
		/// <summary>
		/// DispId -550 is the stock Refresh method, which asks the control to repaint.
		/// </summary>
		[DispId(-550), MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh();
		/// <summary>
		/// DispId -552 is the stock AboutBox method, which asks the control to show its about
		/// dialog.
		/// </summary>
		[DispId(-552), MethodImpl(MethodImplOptions.InternalCall)]
		void About();
	}
}
