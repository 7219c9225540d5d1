/*
 * Three event sink classes receive callbacks through their event interfaces and pass each one on
 * to a matching public delegate field, so callers subscribe by assigning those fields. Every
 * callback checks its field for null first, so an event with no handler is dropped rather than
 * throwing. Each class also carries an integer cookie field that starts at zero. The constructors
 * are internal, so instances can only be created inside this assembly.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///Event interface BrileRix._ICustomizeImageEditEvents
    ///</summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICustomizeImageEditEvents_SinkHelper : _ICustomizeImageEditEvents
    {
        
        public _ICustomizeImageEditEvents_ChangeEventHandler m_ChangeDelegate;

        /// <summary>
        /// Cookie slot that the constructor sets to zero; nothing in this class reads or changes it
        /// afterwards.
        /// </summary>
        public int m_dwCookie;

        public void Change()
        {
            // Because of this null check, an unset handler turns the Change event into a no-op
            // instead of raising an exception.
            if ((this.m_ChangeDelegate != null))
            {
                this.m_ChangeDelegate();
            }
        }

        internal _ICustomizeImageEditEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ChangeDelegate = null;
        }
    }

    /// <summary>
    ///Event interface BrileRix._ICommandStaticEvents
    ///</summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public sealed class _ICommandStaticEvents_SinkHelper : _ICommandStaticEvents
    {
        
        public _ICommandStaticEvents_ContextClickEventHandler m_ContextClickDelegate;

        public _ICommandStaticEvents_ClickEventHandler m_ClickDelegate;

        public int m_dwCookie;

        /// <summary>
        /// The context type and the EventBoolean are handed to the handler unchanged; with no
        /// handler assigned the call does nothing.
        /// </summary>
        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(a, b);
            }
        }

        public void Click()
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
            }
        }

        /// <summary>
        /// Both handlers start null and the cookie zero, so a new helper ignores clicks until a
        /// delegate is assigned.
        /// </summary>
        internal _ICommandStaticEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ContextClickDelegate = null;
            this.m_ClickDelegate = null;
        }
    }

    /// <summary>
    ///Event interface BrileRix._ICommandSplitCustomPopupEvents
    ///</summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICommandSplitCustomPopupEvents_SinkHelper : _ICommandSplitCustomPopupEvents
    {
        
        /// <summary>
        /// There is one delegate field per event. Assigning null to a field turns that event off
        /// again, since each method below re-checks its field on every call.
        /// </summary>
        public _ICommandSplitCustomPopupEvents_HidePopupEventHandler m_HidePopupDelegate;

        public _ICommandSplitCustomPopupEvents_HighlightEventHandler m_HighlightDelegate;

        public _ICommandSplitCustomPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;

        public _ICommandSplitCustomPopupEvents_ContextClickEventHandler m_ContextClickDelegate;

        public _ICommandSplitCustomPopupEvents_ClickEventHandler m_ClickDelegate;

        public int m_dwCookie;

        public void HidePopup()
        {
            if ((this.m_HidePopupDelegate != null))
            {
                this.m_HidePopupDelegate();
            }
        }

        /// <summary>
        /// The highlight state is forwarded exactly as received; this class adds no filtering or
        /// mapping of its values.
        /// </summary>
        public void Highlight(CommandHighlightStateConstants a)
        {
            if ((this.m_HighlightDelegate != null))
            {
                this.m_HighlightDelegate(a);
            }
        }

        public void ShowPopup()
        {
            if ((this.m_ShowPopupDelegate != null))
            {
                this.m_ShowPopupDelegate();
            }
        }

        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(a, b);
            }
        }

        public void Click()
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
            }
        }

        /// <summary>
        /// Every handler field starts null and the cookie zero, so a freshly built helper swallows
        /// all five events until handlers are assigned.
        /// </summary>
        internal _ICommandSplitCustomPopupEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_HidePopupDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ShowPopupDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_ClickDelegate = null;
        }
    }
}
