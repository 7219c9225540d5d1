namespace BrileRix
{
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	///    Sink helper is a event delegation for _ICommandToolButtonEvents connection point
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICommandToolButtonEvents_SinkHelper : _ICommandToolButtonEvents
	{
		
		/// <summary>
		///    Hook HotKeyPress method to delegate accepting two arguments: HotKey and EventBoolean.
		/// </summary>
		public _ICommandToolButtonEvents_HotKeyPressEventHandler m_HotKeyPressDelegate;
		
		/// <summary>
		///    Hook ContextClick method to delegate accepting two arguments: ContextTypeConstants and EventBoolean.
		/// </summary>
		public _ICommandToolButtonEvents_ContextClickEventHandler m_ContextClickDelegate;
		
		/// <summary>
		///    Hook Highlight method to delegate accepting one argument: CommandHighlightStateConstants.
		/// </summary>
		public _ICommandToolButtonEvents_HighlightEventHandler m_HighlightDelegate;
		
		/// <summary>
		///    Hook Click method to delegate accepting no argument.
		/// </summary>
		public _ICommandToolButtonEvents_ClickEventHandler m_ClickDelegate;
		
		/// <summary>
		///    Advise cookie for event connections.
		/// </summary>
		public int m_dwCookie;
		
		/// <summary>
		///    Method implemented for HotKeyPress event.
		/// </summary>
		public void HotKeyPress(BrileRix.HotKey a, BrileRix.EventBoolean b)
		{
			// With no handler attached the event is dropped and the EventBoolean argument goes
			// back to the source untouched, so the source's default outcome stands.
			if ((this.m_HotKeyPressDelegate != null))
			{
				// The handler runs synchronously on the caller's thread, and an exception it
				// throws propagates back through this method to the COM caller.
				this.m_HotKeyPressDelegate(a, b);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for ContextClick event.
		/// </summary>
		public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
		{
			if ((this.m_ContextClickDelegate != null))
			{
				this.m_ContextClickDelegate(a, b);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Highlight event.
		/// </summary>
		public void Highlight(BrileRix.CommandHighlightStateConstants a)
		{
			if ((this.m_HighlightDelegate != null))
			{
				this.m_HighlightDelegate(a);
				return;
			}
		}
		
		/// <summary>
		///    Method implemented for Click event.
		/// </summary>
		public void Click()
		{
			// The delegate field is public and can be replaced at any time; a null field silently
			// drops the click.
			if ((this.m_ClickDelegate != null))
			{
				this.m_ClickDelegate();
				return;
			}
		}
		
		/// <summary>
		///    Initializes a new instance of the _ICommandToolButtonEvents_SinkHelper class.
		/// </summary>
		internal _ICommandToolButtonEvents_SinkHelper()
		{
			// A cookie of zero marks a sink that is not yet advised. The real cookie is stored
			// here after the connection is made and is needed to unadvise it later.
			this.m_dwCookie = 0;
			this.m_HotKeyPressDelegate = null;
			this.m_ContextClickDelegate = null;
			this.m_HighlightDelegate = null;
			this.m_ClickDelegate = null;
		}
	}
}
