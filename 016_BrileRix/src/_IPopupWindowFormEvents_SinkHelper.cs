namespace BrileRix
{
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	///    Sink helper is a event delegation for _IPopupWindowFormEvents connection point
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _IPopupWindowFormEvents_SinkHelper : _IPopupWindowFormEvents
	{
		
		/// <summary>
		///    Hook Resize method to delegate accepting no argument.
		/// </summary>
		public _IPopupWindowFormEvents_ResizeEventHandler m_ResizeDelegate;
		
		/// <summary>
		///    Hook ContextClick method to delegate accepting three arguments: PopupWindowHitTestConstants, ContextTypeConstants, and EventBoolean.
		/// </summary>
		public _IPopupWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;
		
		/// <summary>
		///    Hook ScrollHorizontal method to delegate accepting no argument.
		/// </summary>
		public _IPopupWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;
		
		/// <summary>
		///    Hook ScrollVertical method to delegate accepting no argument.
		/// </summary>
		public _IPopupWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;
		
		/// <summary>
		///    Hook Show method to delegate accepting one argument: VisibleStateChangedConstants.
		/// </summary>
		public _IPopupWindowFormEvents_ShowEventHandler m_ShowDelegate;
		
		/// <summary>
		///    Hook Showing method to delegate accepting two arguments: VisibleStateChangedConstants and EventBoolean.
		/// </summary>
		public _IPopupWindowFormEvents_ShowingEventHandler m_ShowingDelegate;
		
		/// <summary>
		///    Hook Hide method to delegate accepting one argument: VisibleStateChangedConstants.
		/// </summary>
		public _IPopupWindowFormEvents_HideEventHandler m_HideDelegate;
		
		/// <summary>
		///    Hook Hiding method to delegate accepting two arguments: VisibleStateChangedConstants and EventBoolean.
		/// </summary>
		public _IPopupWindowFormEvents_HidingEventHandler m_HidingDelegate;
		
		/// <summary>
		///    Advise cookie for event connections.
		/// </summary>
		public int m_dwCookie;
		
		/// <summary>
		///    Method implemented for Resize event.
		/// </summary>
		public void Resize()
		{
			// Each event has its own delegate field, so leaving one null turns off only that event
			// and leaves the others working.
			if ((this.m_ResizeDelegate != null))
			{
				this.m_ResizeDelegate();
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for ContextClick event.
		/// </summary>
		public void ContextClick(BrileRix.PopupWindowHitTestConstants a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c)
		{
			// The three arguments reach the handler in the same order the window supplies them:
			// hit-test area, context type, then the EventBoolean.
			if ((this.m_ContextClickDelegate != null))
			{
				this.m_ContextClickDelegate(a, b, c);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for ScrollHorizontal event.
		/// </summary>
		public void ScrollHorizontal()
		{
			// Scroll events carry no arguments, so the handler has to read any scroll position
			// from the window itself.
			if ((this.m_ScrollHorizontalDelegate != null))
			{
				this.m_ScrollHorizontalDelegate();
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for ScrollVertical event.
		/// </summary>
		public void ScrollVertical()
		{
			if ((this.m_ScrollVerticalDelegate != null))
			{
				this.m_ScrollVerticalDelegate();
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Show event.
		/// </summary>
		public void Show(BrileRix.VisibleStateChangedConstants a)
		{
			if ((this.m_ShowDelegate != null))
			{
				this.m_ShowDelegate(a);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Showing event.
		/// </summary>
		public void Showing(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b)
		{
			// Showing carries an EventBoolean that the handler can change before the window
			// appears. With no handler attached the flag keeps its incoming value.
			if ((this.m_ShowingDelegate != null))
			{
				this.m_ShowingDelegate(a, b);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Hide event.
		/// </summary>
		public void Hide(BrileRix.VisibleStateChangedConstants a)
		{
			if ((this.m_HideDelegate != null))
			{
				this.m_HideDelegate(a);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Hiding event.
		/// </summary>
		public void Hiding(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b)
		{
			// Like Showing, Hiding is the pre-change notice whose EventBoolean goes back to the
			// window. Hide and Show only report a change of state and return nothing.
			if ((this.m_HidingDelegate != null))
			{
				this.m_HidingDelegate(a, b);
				return;
			}
		}
		
		/// <summary>
		///    Initializes a new instance of the _IPopupWindowFormEvents_SinkHelper class.
		/// </summary>
		internal _IPopupWindowFormEvents_SinkHelper()
		{
			// The cookie stays zero until an advise call returns a real cookie, and every handler
			// starts out null, so each event is dropped until a delegate is assigned to it.
			this.m_dwCookie = 0;
			this.m_ResizeDelegate = null;
			this.m_ContextClickDelegate = null;
			this.m_ScrollHorizontalDelegate = null;
			this.m_ScrollVerticalDelegate = null;
			this.m_ShowDelegate = null;
			this.m_ShowingDelegate = null;
			this.m_HideDelegate = null;
			this.m_HidingDelegate = null;
		}
	}
}
