/*
 * Three sink classes each implement one event interface and pass its single parameterless method
 * on to a public delegate field. When that field is null, the call does nothing. The constructors
 * are internal, so only code in this assembly creates sinks. The delegate and cookie fields are
 * public so that code can set them.
 */
using System.Runtime.InteropServices;
using System.Security.Permissions;
namespace BrileRix
{
    /// <summary>
    /// ClassInterfaceType.None gives COM no generated class interface, so callers reach this object
    /// only through the event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICustomizeHotKeysEditEvents_SinkHelper : _ICustomizeHotKeysEditEvents
    {
        public BrileRix._ICustomizeHotKeysEditEvents_ChangeEventHandler m_ChangeDelegate;
        public int m_dwCookie;
        public void Change()
        {
            // The null check makes a sink with no delegate ignore the event instead of throwing.
            if (null != m_ChangeDelegate) m_ChangeDelegate();
        }
        internal _ICustomizeHotKeysEditEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ChangeDelegate = null;
        }
    }

    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICustomizeCategoriesListEvents_SinkHelper : _ICustomizeCategoriesListEvents
    {
        public BrileRix._ICustomizeCategoriesListEvents_ClickEventHandler m_ClickDelegate;
        public int m_dwCookie;
        public void Click()
        {
            if (null != m_ClickDelegate) m_ClickDelegate();
        }
        internal _ICustomizeCategoriesListEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ClickDelegate = null;
        }
    }

    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IClientEvents_SinkHelper : _IClientEvents
    {
        public BrileRix._IClientEvents_ResizeEventHandler m_ResizeDelegate;
        public int m_dwCookie;
        public void Resize()
        {
            if (null != m_ResizeDelegate) m_ResizeDelegate();
        }
        /// <summary>
        /// Both fields start empty: cookie zero and no delegate.
        /// </summary>
        internal _IClientEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ResizeDelegate = null;
        }
    }
}
