#pragma warning disable 1591

namespace BrileRix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// CommandBarStatusBarEvents Event sink helper class.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandBarStatusBarEvents_SinkHelper : _ICommandBarStatusBarEvents
    {
        
        /// <summary>
        /// Every delegate field is public, and the field is the whole subscription: whoever assigns
        /// it receives the matching event, and setting it back to null silences that event.
        /// </summary>
        public _ICommandBarStatusBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandBarStatusBarEvents_ShowEventHandler m_ShowDelegate;
        public _ICommandBarStatusBarEvents_ShowingEventHandler m_ShowingDelegate;
        public _ICommandBarStatusBarEvents_HideEventHandler m_HideDelegate;
        public _ICommandBarStatusBarEvents_HidingEventHandler m_HidingDelegate;
        /// <summary>
        /// Set to 0 by the constructor, and nothing in this class changes it afterwards.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// This function is called when this object receives the ContextClick
        /// event.
        /// </summary>
        /// <param name="a">A ContextTypeConstants</param>
        /// <param name="b">A EventBoolean</param>
        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            // A null check guards each forwarding method, so an event raised before any handler is
            // attached returns without doing anything and never throws NullReferenceException. The
            // empty else branch has no effect.
            if ((this.m_ContextClickDelegate != null))
            {
                // Both arguments reach the handler unchanged, including the EventBoolean object,
                // so the handler sees the same instance the event source passed in.
                this.m_ContextClickDelegate(a, b);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Show event.
        /// </summary>
        /// <param name="a">A VisibleStateChangedConstants</param>
        public void Show(VisibleStateChangedConstants a)
        {
            if ((this.m_ShowDelegate != null))
            {
                this.m_ShowDelegate(a);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Showing event.
        /// </summary>
        /// <param name="a">A VisibleStateChangedConstants</param>
        /// <param name="b">A EventBoolean</param>
        public void Showing(VisibleStateChangedConstants a, EventBoolean b)
        {
            // Showing and Hiding carry an EventBoolean alongside the state value, while Show and
            // Hide carry only the state value.
            if ((this.m_ShowingDelegate != null))
            {
                this.m_ShowingDelegate(a, b);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Hide event.
        /// </summary>
        /// <param name="a">A VisibleStateChangedConstants</param>
        public void Hide(VisibleStateChangedConstants a)
        {
            if ((this.m_HideDelegate != null))
            {
                this.m_HideDelegate(a);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Hiding event.
        /// </summary>
        /// <param name="a">A VisibleStateChangedConstants</param>
        /// <param name="b">A EventBoolean</param>
        public void Hiding(VisibleStateChangedConstants a, EventBoolean b)
        {
            if ((this.m_HidingDelegate != null))
            {
                this.m_HidingDelegate(a, b);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// Default constructor.
        /// </summary>
        internal _ICommandBarStatusBarEvents_SinkHelper()
        {
            // These assignments repeat the runtime defaults, so a new helper starts with no
            // handlers and a cookie of 0. Because the constructor is internal, only code in this
            // assembly can create one.
            this.m_dwCookie = 0;
            this.m_ContextClickDelegate = null;
            this.m_ShowDelegate = null;
            this.m_ShowingDelegate = null;
            this.m_HideDelegate = null;
            this.m_HidingDelegate = null;
        }
    }
    
    /// <summary>
    /// CommandMRUFileListEvents Event sink helper class.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandMRUFileListEvents_SinkHelper : _ICommandMRUFileListEvents
    {
        
        /// <summary>
        /// Like the status-bar helper, but covering three MRU file list events, each with its own
        /// delegate field.
        /// </summary>
        public _ICommandMRUFileListEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandMRUFileListEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandMRUFileListEvents_ClickEventHandler m_ClickDelegate;
        public int m_dwCookie;
        
        /// <summary>
        /// This function is called when this object receives the ContextClick
        /// event.
        /// </summary>
        /// <param name="a">A ContextTypeConstants</param>
        /// <param name="b">A EventBoolean</param>
        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            // Same rule as the other forwarding methods: no delegate means the event is dropped.
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(a, b);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Highlight
        /// event.
        /// </summary>
        /// <param name="a">A CommandHighlightStateConstants</param>
        public void Highlight(CommandHighlightStateConstants a)
        {
            if ((this.m_HighlightDelegate != null))
            {
                this.m_HighlightDelegate(a);
            }
            else
            {
            }
        }
        
        /// <summary>
        /// This function is called when this object receives the Click event.
        /// </summary>
        public void Click()
        {
            // Click has no parameters, so the handler is invoked with no arguments.
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
            }
            else
            {
            }
        }
        
        /// <summary>
        /// Default constructor.
        /// </summary>
        internal _ICommandMRUFileListEvents_SinkHelper()
        {
            // Resets the cookie and all three delegates so that no event is forwarded until a
            // handler is assigned.
            this.m_dwCookie = 0;
            this.m_ContextClickDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ClickDelegate = null;
        }
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Constants: AppearanceConstants
    /// </summary>
    [Guid("3FBD1BF8-B697-4FA9-A024-F6404CE4F211")]
    public enum AppearanceConstants
    {
        /// <summary>
        /// The value -1 means the setting is inherited. The other values pass across COM as plain
        /// integers, and the Guid ties this enum to its type-library definition.
        /// </summary>
        dsxpAppearanceInherit = -1,
        dsxpAppearanceFlat = 0,
        dsxpAppearanceShallow3D = 1,
        dsxpAppearanceDeep3D = 2,
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Constants: BorderStyleConstants
    /// </summary>    
    [Guid("CC7437E9-63D7-488C-B66E-5F8A11F6D978")]
    public enum BorderStyleConstants
    {
        /// <summary>
        /// As with the other enums here, -1 is the inherit option, and 0 through 6 name the
        /// specific border looks.
        /// </summary>
        dsxpBorderStyleInherit = -1,
        dsxpBorderStyleNone = 0,
        dsxpBorderStyleDeepInset = 1,
        dsxpBorderStyleDeepRaised = 2,
        dsxpBorderStyleShallowInset = 3,
        dsxpBorderStyleShallowRaised = 4,
        dsxpBorderStyleEtched = 5,
        dsxpBorderStyleFlat = 6,
    }
}
namespace BrileRix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Implements the Categories coclass: Categories
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("6CB0DF84-B4D4-45EB-A3E8-9A527540B0FA")]
    public class CategoriesClass : ICategories, Categories, System.Collections.IEnumerable
    {
        
        /// <summary>
        /// DispId -4 is the standard dispatch id for a collection's enumerator. The custom
        /// marshaler converts the COM IEnumVARIANT into a System.Collections.IEnumerator, which
        /// lets foreach iterate the collection. TypeLibFunc 64 is the FHidden flag of
        /// TypeLibFuncFlags, so this member is hidden in type-library browsers.
        /// </summary>
        [TypeLibFunc(((short)(64)))]
        [DispId(((-4)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, " +
            "CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f1" +
            "1d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
        /// <summary>
        /// Also marked hidden, and it returns the older ICategory_v1_0 interface. The name is
        /// marshaled as a BSTR.
        /// </summary>
        [TypeLibFunc(((short)(64)))]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICategory_v1_0 Add_v1_0([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Each index is marshaled as a VARIANT (UnmanagedType.Struct on object), so the caller
        /// chooses the value type. How an index is interpreted is left to the COM object.
        /// </summary>
        [TypeLibFunc(((short)(64)))]
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Swap([In, MarshalAs(UnmanagedType.Struct)] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
        /// <summary>
        /// Not hidden. It returns the current Category interface, and the name is marshaled as a
        /// BSTR in the same way as in Add_v1_0.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Category Add([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
namespace BrileRix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Implements the Category coclass: Category
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("01EDFCCB-57D6-4748-8CE5-F4B3B3A03D57")]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    public class CategoryClass : ICategory, Category
    {
        
        /// <summary>
        /// Like the other members of this class, this extern has no managed body, and calling it
        /// dispatches to the COM object through DispId 3.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Constants: ClientModeConstants
    /// </summary>
    [Guid("CB751AE8-9C68-491A-BC84-DFE88EEBD08C")]
    public enum ClientModeConstants
    {
        /// <summary>
        /// Values run from 0 to 2, and this enum has no inherit value of -1.
        /// </summary>
        dsxpClientModeSDI = 0,
        dsxpClientModeMDI = 1,
        dsxpClientModeTabbedMDI = 2,
    }
}
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// TypeLibType 4288 is FDual, FNonExtensible and FDispatchable combined, so the interface can
    /// be called through both its vtable and IDispatch.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    [Guid("C32D4400-CE20-4A78-B5F9-69D66C29A60B")]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    public interface Command
    {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([In] float X, [In] float Y);
        /// <summary>
        /// Hidden through TypeLibFunc 64, and it takes a single integer flags argument.
        /// </summary>
        [TypeLibFunc(((short)(64)))]
        [DispId(99)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void _Reserved01([In] int Flags);
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Constants: CommandAutoSizeConstants
    /// </summary>
    [Guid("2CA555B3-7BCC-4877-8595-F5EA78132D0A")]
    public enum CommandAutoSizeConstants
    {
        /// <summary>
        /// The -1 value again means inherit. The remaining three values choose between no
        /// auto-size, sizing to content, and spring sizing.
        /// </summary>
        dsxpCommandAutoSizeInherit = -1,
        dsxpCommandAutoSizeNone = 0,
        dsxpCommandAutoSizeContent = 1,
        dsxpCommandAutoSizeSpring = 2,
    }
}
namespace BrileRix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// This dispatch interface carries the same dual, dispatchable attributes as Command and
    /// declares a single Reset call at DispId 8.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4288)))]
    [Guid("320535A4-1292-4D73-BDC5-9B6CD20C5B2A")]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    public interface CommandBar
    {
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Constants: CommandBarCaptionStyleConstants
    /// </summary>
    [Guid("749A6F7D-1BCE-4ED1-805D-163ABAB318BB")]
    public enum CommandBarCaptionStyleConstants
    {
        /// <summary>
        /// The -1 value means inherit, and values 0 to 2 select flat, window or window-gradient
        /// captions.
        /// </summary>
        dsxpCommandBarCaptionStyleInherit = -1,
        dsxpCommandBarCaptionStyleFlat = 0,
        dsxpCommandBarCaptionStyleWindow = 1,
        dsxpCommandBarCaptionStyleWindowGradient = 2,
    }
}
namespace BrileRix
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Constants: CommandBarCheckStyleConstants
    /// </summary>
    [Guid("FC15D18C-7953-4CD7-BBF4-418009C00E8E")]
    public enum CommandBarCheckStyleConstants
    {
        /// <summary>
        /// The -1 value means inherit, and the other two values decide whether a checked item shows
        /// its image or check mark alone or both together.
        /// </summary>
        dsxpCommandBarCheckStyleInherit = -1,
        dsxpCommandBarCheckStyleImageOrCheck = 0,
        dsxpCommandBarCheckStyleImageAndCheck = 1,
    }
}

#pragma warning restore 1591
