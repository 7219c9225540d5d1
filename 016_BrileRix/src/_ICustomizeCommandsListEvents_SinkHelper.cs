namespace BrileRix
{
	using System.Runtime.InteropServices;
	
	
	/// <summary>
	///    Sink helper is a event delegation for _ICustomizeCommandsListEvents connection point
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ICustomizeCommandsListEvents_SinkHelper : _ICustomizeCommandsListEvents
	{
		
		/// <summary>
		///    Hook Click method to delegate accepting no argument.
		/// </summary>
		public _ICustomizeCommandsListEvents_ClickEventHandler m_ClickDelegate;
		
		/// <summary>
		///    Advise cookie for event connections.
		/// </summary>
		public int m_dwCookie;
		
		/// <summary>
		///    Method implemented for Click event.
		/// </summary>
		public void Click()
		{
			// When no handler is attached the click is ignored and nothing is reported back.
			if ((this.m_ClickDelegate != null))
			{
				this.m_ClickDelegate();
				return;
			}
		}
		
		/// <summary>
		///    Initializes a new instance of the _ICustomizeCommandsListEvents_SinkHelper class.
		/// </summary>
		internal _ICustomizeCommandsListEvents_SinkHelper()
		{
			// Zero means no connection yet; the stored cookie is what identifies this sink when it
			// is disconnected.
			this.m_dwCookie = 0;
			this.m_ClickDelegate = null;
		}
	}
}
