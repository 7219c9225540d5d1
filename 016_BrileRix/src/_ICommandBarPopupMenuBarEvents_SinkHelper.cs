namespace BrileRix
{
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	///    Sink helper is a event delegation for _ICommandBarPopupMenuBarEvents connection point
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICommandBarPopupMenuBarEvents_SinkHelper : _ICommandBarPopupMenuBarEvents
	{
		
		/// <summary>
		///    Hook ContextClick method to delegate accepting two arguments: ContextTypeConstants and EventBoolean.
		/// </summary>
		public _ICommandBarPopupMenuBarEvents_ContextClickEventHandler m_ContextClickDelegate;
		
		/// <summary>
		///    Advise cookie for event connections.
		/// </summary>
		public int m_dwCookie;
		
		/// <summary>
		///    Method implemented for ContextClick event.
		/// </summary>
		public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
		{
			// Unhandled context clicks leave the EventBoolean argument as the source set it.
			if ((this.m_ContextClickDelegate != null))
			{
				// The EventBoolean object is passed through as is, so any change the handler makes
				// to it reaches the menu bar that raised the event.
				this.m_ContextClickDelegate(a, b);
				return;
			}
		}
		
		/// <summary>
		///    Initializes a new instance of the _ICommandBarPopupMenuBarEvents_SinkHelper class.
		/// </summary>
		internal _ICommandBarPopupMenuBarEvents_SinkHelper()
		{
			// Zero stands for no active connection until an advise call returns a cookie.
			this.m_dwCookie = 0;
			this.m_ContextClickDelegate = null;
		}
	}
}
