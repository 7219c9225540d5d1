/*
 * Declares, for COM interop, a dispatch-only interface of 70 void callbacks, numbered DispId 1
 * through 70, that report changes to dock, document and popup windows, command bars, commands, and
 * customize mode. A call reaches a method by its DispId, so those numbers and the parameter lists,
 * not the member order or the method names, decide which method runs. Each "-ing" method passes an
 * EventBoolean CancelDefault object, and its past-tense partner passes the same window or bar and
 * reason without it. Key events are the one place where parameters are marked both In and Out.
 */
using System;
using System.Runtime.InteropServices;

namespace BrileRix
{
	/// <summary>
	/// ComImport makes the runtime take this type's identity from the Guid rather than define a new
	/// one. InterfaceIsIDispatch means callers go through IDispatch and pick members by DispId, so
	/// reordering members is harmless. Changing a DispId, or a parameter's type or position, breaks
	/// that one callback's binding.
	/// </summary>
	[ComImport, TypeLibType((short)0x1010), Guid("F8CF1C52-611E-4A65-BC23-FF394C1562E8"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _IDockStudioEvents
	{
		/// <summary>
		/// Reason arrives by value as an enum. CancelDefault arrives as an interface reference, not
		/// a bool, so a handler gives its answer through that object; the paired DockWindowHide at
		/// DispId 2 passes the same window and reason with no such object.
		/// </summary>
		[DispId(1)]
		void DockWindowHiding([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);
		
		[DispId(2)]
		void DockWindowHide([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason);

		/// <summary>
		/// This callback takes no arguments, so a handler that needs the new size has to query it
		/// itself.
		/// </summary>
		[DispId(3)]
		void ClientResize();

		[DispId(4)]
		void DocumentWindowHiding([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(5)]
		void DocumentWindowHide([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason);

		[DispId(6)]
		void DockWindowActivate([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(7)]
		void DockWindowDeactivate([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(8)]
		void DocumentWindowActivate([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(9)]
		void DocumentWindowDeactivate([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(10)]
		void CommandBarHiding([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(11)]
		void CommandBarHide([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason);

		[DispId(12)]
		void CommandClick([In, MarshalAs(UnmanagedType.Interface)] Command Command);

		/// <summary>
		/// HighlightState is an enum passed by value, and no cancel object is given, so this call
		/// only reports the change.
		/// </summary>
		[DispId(13)]
		void CommandHighlight([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In] CommandHighlightStateConstants HighlightState);

		/// <summary>
		/// Text is an EventString interface reference and is passed next to CancelDefault, so a
		/// handler gets both the new text and the object for its cancel answer.
		/// </summary>
		[DispId(14)]
		void CommandChange([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, MarshalAs(UnmanagedType.Interface)] EventString Text, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		/// <summary>
		/// KeyCode and Shift are marked In and Out, as are KeyAscii in CommandKeyPress and both
		/// EventInteger parameters in CommandKeyUp. Every other parameter in this interface is In
		/// only.
		/// </summary>
		[DispId(15)]
		void CommandKeyDown([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, Out, MarshalAs(UnmanagedType.Interface)] EventInteger KeyCode, [In, Out, MarshalAs(UnmanagedType.Interface)] EventInteger Shift);

		[DispId(16)]
		void CommandKeyPress([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, Out, MarshalAs(UnmanagedType.Interface)] EventInteger KeyAscii);

		[DispId(17)]
		void CommandKeyUp([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, Out, MarshalAs(UnmanagedType.Interface)] EventInteger KeyCode, [In, Out, MarshalAs(UnmanagedType.Interface)] EventInteger Shift);

		/// <summary>
		/// Only entry into customize mode carries CancelDefault. CustomizeModeExit at DispId 19
		/// takes nothing.
		/// </summary>
		[DispId(18)]
		void CustomizeModeEnter([In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(19)]
		void CustomizeModeExit();

		/// <summary>
		/// In the drag group, DragStart and DragFinish take a CancelDefault object, CustomizeDrag
		/// takes only the CustomizeDragInfo, and CustomizeDragCancel takes no arguments.
		/// </summary>
		[DispId(20)]
		void CustomizeDragStart([In, MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(21)]
		void CustomizeDrag([In, MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo);

		[DispId(22)]
		void CustomizeDragFinish([In, MarshalAs(UnmanagedType.Interface)] CustomizeDragInfo DragInfo, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(23)]
		void CustomizeDragCancel();

		/// <summary>
		/// Each context-click callback passes a ContextTypeConstants value and a CancelDefault
		/// object. The bar and command forms add the clicked object, and the window forms at
		/// DispIds 43, 44 and 58 also add a hit-test enum of their own kind.
		/// </summary>
		[DispId(24)]
		void CommandBarContextClick([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(25)]
		void CommandContextClick([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(26)]
		void CustomizeControlDeleted([In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);

		/// <summary>
		/// Both the source control and the control created from it are passed, so a handler can
		/// relate the two.
		/// </summary>
		[DispId(27)]
		void CustomizeControlCopied([In, MarshalAs(UnmanagedType.Interface)] CommandBarControl SourceControl, [In, MarshalAs(UnmanagedType.Interface)] CommandBarControl NewControl);

		/// <summary>
		/// The command bar passed here is the one the control came from; the control itself is the
		/// second argument.
		/// </summary>
		[DispId(28)]
		void CustomizeControlMoved([In, MarshalAs(UnmanagedType.Interface)] CommandBar OriginalCommandBar, [In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);

		[DispId(29)]
		void CustomizeControlCreated([In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);

		/// <summary>
		/// Unlike CommandClick at DispId 12, this click carries a CancelDefault object.
		/// </summary>
		[DispId(30)]
		void SystemCommandClick([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(31)]
		void CommandBarShowing([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(32)]
		void CommandBarShow([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar, [In] VisibleStateChangedConstants Reason);

		[DispId(33)]
		void DockWindowShowing([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(34)]
		void DockWindowShow([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] VisibleStateChangedConstants Reason);

		[DispId(35)]
		void DocumentWindowShowing([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(36)]
		void DocumentWindowShow([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] VisibleStateChangedConstants Reason);

		[DispId(37)]
		void DocumentWindowScrollVertical([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(38)]
		void DocumentWindowScrollHorizontal([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(39)]
		void DockWindowScrollVertical([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(40)]
		void DockWindowScrollHorizontal([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(41)]
		void CustomizeControlSelected([In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
		
		/// <summary>
		/// No window or bar object is passed. The DockStudioHitTestConstants value is the only sign
		/// of where the click landed.
		/// </summary>
		[DispId(42)]
		void ContextClick([In] DockStudioHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(43)]
		void DockWindowContextClick([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow, [In] DockWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(44)]
		void DocumentWindowContextClick([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow, [In] DocumentWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		/// <summary>
		/// Both the Command and the HotKey object are passed, along with CancelDefault.
		/// </summary>
		[DispId(45)]
		void CommandHotKeyPress([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, MarshalAs(UnmanagedType.Interface)] HotKey HotKey, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(46)]
		void DockWindowEnterFocus([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(47)]
		void DockWindowExitFocus([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(48)]
		void DocumentWindowEnterFocus([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(49)]
		void DocumentWindowExitFocus([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(50)]
		void CommandShowPopup([In, MarshalAs(UnmanagedType.Interface)] Command Command);

		[DispId(51)]
		void CommandDropDown([In, MarshalAs(UnmanagedType.Interface)] Command Command);

		/// <summary>
		/// DispIds 52 to 58 give popup windows the same set that dock and document windows have:
		/// hiding, hide, showing, show, two scroll callbacks and a context click.
		/// </summary>
		[DispId(52)]
		void PopupWindowHiding([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(53)]
		void PopupWindowHide([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason);

		[DispId(54)]
		void PopupWindowShowing([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		[DispId(55)]
		void PopupWindowShow([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] VisibleStateChangedConstants Reason);

		[DispId(56)]
		void PopupWindowScrollVertical([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);

		[DispId(57)]
		void PopupWindowScrollHorizontal([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);

		[DispId(58)]
		void PopupWindowContextClick([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow, [In] PopupWindowHitTestConstants Hit, [In] ContextTypeConstants ContextType, [In, MarshalAs(UnmanagedType.Interface)] EventBoolean CancelDefault);

		/// <summary>
		/// The three resize callbacks each pass only the window that changed size.
		/// </summary>
		[DispId(59)]
		void DockWindowResize([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(60)]
		void DocumentWindowResize([In, MarshalAs(UnmanagedType.Interface)] DocumentWindow DocumentWindow);

		[DispId(61)]
		void PopupWindowResize([In, MarshalAs(UnmanagedType.Interface)] PopupWindow PopupWindow);

		/// <summary>
		/// Dock, float, collapse and expand pass only the DockWindow and no cancel object, so a
		/// handler can only react to them.
		/// </summary>
		[DispId(62)]
		void DockWindowDock([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(63)]
		void DockWindowFloat([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(64)]
		void DockWindowCollapse([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(65)]
		void DockWindowExpand([In, MarshalAs(UnmanagedType.Interface)] DockWindow DockWindow);

		[DispId(66)]
		void CommandBarDock([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar);

		[DispId(67)]
		void CommandBarFloat([In, MarshalAs(UnmanagedType.Interface)] CommandBar CommandBar);

		/// <summary>
		/// Focus changes pass both the Command and the CommandBarControl that belongs to it.
		/// CommandLostFocus at DispId 69 passes the same pair.
		/// </summary>
		[DispId(68)]
		void CommandGotFocus([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);
		
		[DispId(69)]
		void CommandLostFocus([In, MarshalAs(UnmanagedType.Interface)] Command Command, [In, MarshalAs(UnmanagedType.Interface)] CommandBarControl Control);

		/// <summary>
		/// DispId 70 is the highest used here. Any added member needs a number not listed above,
		/// since the DispId alone selects the method.
		/// </summary>
		[DispId(70)]
		void CommandHidePopup([In, MarshalAs(UnmanagedType.Interface)] Command Command);
	}
}
