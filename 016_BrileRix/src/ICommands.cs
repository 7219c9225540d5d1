 /*
  * Declares the managed view of a COM collection interface whose members add and fetch command
  * items of several kinds, such as tool buttons, popups, edits, combo boxes, window lists and MRU
  * file lists. Each Add member passes names and captions as BSTRs and images and categories as
  * VARIANTs, and returns the new item as an interface pointer wrapped for its declared type. Each
  * Get member takes one Index VARIANT and returns the matching item. The runtime forwards every
  * call to the COM object, through the dual vtable in declaration order or through IDispatch by
  * DispId, so neither the member order nor any DispId can be changed without breaking callers.
  */
 namespace BrileRix
{
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	#region Commands Definition
	/// <summary>
	/// The Guid is the interface ID used when a COM object is cast to this interface, so it must
	/// match the ID the COM side registers. ComImport means the runtime, not managed code, supplies
	/// every member. The flags mark the interface as dual, as not extensible at run time through
	/// IDispatch, and as hidden in type browsers.
	/// </summary>
	[ComImport, Guid("50A87217-85FB-4790-AEAF-3D78B4CE2F8C"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface ICommands : System.Collections.IEnumerable
	{
		/// <summary>
		/// DispId -4 is the standard new-enumerator ID. The COM side returns an IEnumVARIANT, and
		/// the custom marshaler wraps it as an IEnumerator so foreach can walk the collection. The
		/// new modifier hides the inherited IEnumerable.GetEnumerator, so calls through this
		/// interface reach the COM member. TypeLibFunc(0x40) is TypeLibFuncFlags.FHidden, which
		/// hides the member from type browsers without affecting calls.
		/// </summary>
		[DispId(-4), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();

		/// <summary>
		/// Both indices are marshaled as VARIANTs, so the COM side receives whatever value types
		/// the caller passes. It receives them in argument order.
		/// </summary>
		[DispId(4), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		void Swap([In, MarshalAs(UnmanagedType.Struct)] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);

		/// <summary>
		/// Name and Caption are Optional with an empty-string default, so a C# caller that omits
		/// them sends empty BSTRs. C# passes Type.Missing for an omitted Optional object parameter
		/// that has no default. Image and Category therefore reach the COM side as missing-argument
		/// VARIANTs rather than as null.
		/// </summary>
		[DispId(10), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandToolButton_v1_0 AddToolButton_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Takes the same four parameters in the same order as AddToolButton_v1_0 and differs only
		/// in DispId and return interface.
		/// </summary>
		[DispId(11), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandPopupMenu_v1_0 AddPopupMenu_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Same parameter shape as the other caption-based adders. The result is marshaled as an
		/// interface pointer and wrapped for ICommandPopup_v1_0.
		/// </summary>
		[DispId(12), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandPopup_v1_0 AddPopup_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Takes Label and Text in place of Caption, both defaulting to empty strings. Positional
		/// callers must keep the Name, Label, Text, Image, Category order.
		/// </summary>
		[DispId(13), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandEdit_v1_0 AddEdit_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Label, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Text, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Same Name, Caption, Image, Category shape as AddPopupMenu_v1_0, under DispId 14.
		/// </summary>
		[DispId(14), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandSplitPopupMenu_v1_0 AddSplitPopupMenu_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Shares AddEdit_v1_0's five-parameter shape, with Label and Text rather than Caption.
		/// </summary>
		[DispId(15), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandComboBox_v1_0 AddComboBox_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Label, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Text, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Has no Image parameter, so Category is the third argument. A positional call written for
		/// the four-parameter adders would pass its image as the category.
		/// </summary>
		[DispId(16), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandWindowList_v1_0 AddWindowList_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Like AddWindowList_v1_0, takes only Name, Caption and Category.
		/// </summary>
		[DispId(17), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandMRUFileList_v1_0 AddMRUFileList_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// The _v1_0 getters use DispIds 250 to 257 in the same kind order as the _v1_0 adders at
		/// 10 to 17. The Index VARIANT is passed through unchanged.
		/// </summary>
		[DispId(250), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandToolButton_v1_0 GetToolButton_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// Returns the item as ICommandPopupMenu_v1_0. Index is marshaled as a VARIANT like the
		/// other getters.
		/// </summary>
		[DispId(251), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandPopupMenu_v1_0 GetPopupMenu_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 252 pairs with AddPopup_v1_0 at 12.
		/// </summary>
		[DispId(252), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandPopup_v1_0 GetPopup_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 253 pairs with AddEdit_v1_0 at 13.
		/// </summary>
		[DispId(253), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandEdit_v1_0 GetEdit_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 254 pairs with AddSplitPopupMenu_v1_0 at 14.
		/// </summary>
		[DispId(254), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandSplitPopupMenu_v1_0 GetSplitPopupMenu_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 255 pairs with AddComboBox_v1_0 at 15.
		/// </summary>
		[DispId(255), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandComboBox_v1_0 GetComboBox_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 256 pairs with AddWindowList_v1_0 at 16.
		/// </summary>
		[DispId(256), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandWindowList_v1_0 GetWindowList_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 257 pairs with AddMRUFileList_v1_0 at 17. This is the last hidden member before
		/// the unsuffixed set.
		/// </summary>
		[DispId(257), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		BrileRix.ICommandMRUFileList_v1_0 GetMRUFileList_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// The unsuffixed adders carry no TypeLibFunc flag, so they stay visible in type browsers.
		/// Each takes the same parameters as its _v1_0 counterpart but has its own DispId and
		/// returns the named item type rather than the _v1_0 interface. Late-bound callers reach
		/// whichever set matches the name they use.
		/// </summary>
		[DispId(302), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandToolButton AddToolButton([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Same parameters and defaults as AddPopupMenu_v1_0, under DispId 303.
		/// </summary>
		[DispId(303), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandPopupMenu AddPopupMenu([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Same parameters and defaults as AddPopup_v1_0, under DispId 304.
		/// </summary>
		[DispId(304), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandPopup AddPopup([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Keeps the Name, Label, Text, Image, Category order of AddEdit_v1_0.
		/// </summary>
		[DispId(305), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandEdit AddEdit([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Label, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Text, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Same parameters as AddSplitPopupMenu_v1_0, under DispId 306.
		/// </summary>
		[DispId(306), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandSplitPopupMenu AddSplitPopupMenu([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Keeps the five-parameter Label and Text shape, under DispId 307.
		/// </summary>
		[DispId(307), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandComboBox AddComboBox([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Label, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Text, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Omits Image like AddWindowList_v1_0, so Category is again the third argument.
		/// </summary>
		[DispId(308), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandWindowList AddWindowList([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// Omits Image, and DispId 309 ends the contiguous run of adders starting at 302.
		/// </summary>
		[DispId(309), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandMRUFileList AddMRUFileList([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// AddStatic has no _v1_0 counterpart. Its DispId 318 sits numerically among the getters,
		/// but its vtable slot follows from where it is declared here, so moving it would shift
		/// every later member's slot for early-bound callers.
		/// </summary>
		[DispId(318), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandStatic AddStatic([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// DispId 325 also breaks numeric order. Only IDispatch callers use the number, while
		/// vtable callers depend on this member staying in this position.
		/// </summary>
		[DispId(325), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandSplitCustomPopup AddSplitCustomPopup([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// DispId 331, with the same four-parameter shape as the other image-taking adders.
		/// </summary>
		[DispId(331), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandCustomPopup AddCustomPopup([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Image, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Category);

		/// <summary>
		/// The unsuffixed getters use DispIds 310 to 317 in the same kind order as the adders at
		/// 302 to 309. They are declared after AddStatic and the custom-popup adders, so their
		/// numeric and declaration order differ.
		/// </summary>
		[DispId(310), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandToolButton GetToolButton([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// Index is passed as a VARIANT and the result is wrapped as CommandPopupMenu.
		/// </summary>
		[DispId(311), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandPopupMenu GetPopupMenu([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 312 pairs with AddPopup at 304.
		/// </summary>
		[DispId(312), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandPopup GetPopup([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 313 pairs with AddEdit at 305.
		/// </summary>
		[DispId(313), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandEdit GetEdit([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 314 pairs with AddSplitPopupMenu at 306.
		/// </summary>
		[DispId(314), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandSplitPopupMenu GetSplitPopupMenu([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 315 pairs with AddComboBox at 307.
		/// </summary>
		[DispId(315), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandComboBox GetComboBox([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 316 pairs with AddWindowList at 308.
		/// </summary>
		[DispId(316), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandWindowList GetWindowList([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 317 pairs with AddMRUFileList at 309.
		/// </summary>
		[DispId(317), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandMRUFileList GetMRUFileList([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 319 follows AddStatic's 318, matching the one-apart pattern of the custom-popup
		/// pairs.
		/// </summary>
		[DispId(319), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandStatic GetStatic([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 326 follows AddSplitCustomPopup's 325.
		/// </summary>
		[DispId(326), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandSplitCustomPopup GetSplitCustomPopup([In, MarshalAs(UnmanagedType.Struct)] object Index);

		/// <summary>
		/// DispId 332 follows AddCustomPopup's 331. As the final member it occupies the last vtable
		/// slot, so any new member must be added after it to keep earlier slots stable.
		/// </summary>
		[DispId(332), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
        BrileRix.CommandCustomPopup GetCustomPopup([In, MarshalAs(UnmanagedType.Struct)] object Index);
	}
	#endregion
}
