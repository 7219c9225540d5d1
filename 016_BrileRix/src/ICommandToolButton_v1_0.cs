/*
 * Declares the managed view of a dual COM interface for a tool-button command, so managed code can
 * read and change its caption, state, image, hot keys and related settings on an object that COM
 * supplies. Calls reach that object in two ways: early-bound through vtable slots, whose order is
 * the declaration order below, or late-bound through IDispatch using each member's DispId. The
 * interface restates the members it shares with Command_v1_0 (DispIds 0 to 12 and 99) before
 * adding its own members at DispIds 100 to 105. It does this because the runtime builds a COM
 * import interface's slots only from that interface's own declarations. No state lives on the
 * managed side, and every getter, setter and method is forwarded to the COM object.
 */
namespace BrileRix
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Diagnostics.Contracts;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID is the interface ID that a cast asks the COM object for through QueryInterface, so
    /// changing it makes casts fail with InvalidCastException. TypeLibType 4304 is 0x1000 + 0x80 +
    /// 0x40 + 0x10, which is the dispatchable, non-extensible, dual and hidden flags. DefaultMember
    /// points default-member syntax at _Default.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("1C99677B-8C9E-4C7F-A917-12F708C19BD2")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4304)))]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface ICommandToolButton_v1_0 : Command_v1_0 {
        
        /// <summary>
        /// DispId 0 is the dispatch ID COM reserves for an object's value, so late-bound code that
        /// uses the button itself as a value lands on this property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        object _Default {
            // Flag 64 hides the getter from type browsers. The result is marshaled as a VARIANT,
            // so the object is whatever Automation type the COM side holds, such as a boxed int or
            // a string, and an empty VARIANT comes back as null.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // In marks the VARIANT as input only, so nothing the callee does to it is copied back
            // to the caller's object.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// No setter is declared, so this interface has no slot for assigning ID. The returned BSTR
        /// is converted to a managed string, and the native copy is freed by the marshaler.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        string ID {
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Index is read-only and crosses as a plain 32-bit int, which needs no marshaling
        /// attribute.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        int Index {
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// -800 is the standard OLE dispatch ID for a Name property, so hosts that look a name up
        /// by that ID find this member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-800)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(-800)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(-800)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The enum crosses COM as its underlying integer, so a number with no named
        /// CommandTypeConstants member still converts without error and must be handled by callers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        BrileRix.CommandTypeConstants Type {
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// -514 is the standard Enabled dispatch ID. On COM interfaces a bool crosses as a
        /// VARIANT_BOOL by default, and any non-zero value reads back as true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-514)]
        bool Enabled {
            [System.Runtime.InteropServices.DispIdAttribute(-514)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(-514)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// -801 is the standard dispatch ID for Delete. With no PreserveSig, a failing HRESULT from
        /// the COM side is raised as an exception instead of being returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        void Delete();
        
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper. Flag 1024 is
        /// non-browsable, so the property is hidden from property browsers but can still be called.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        BrileRix.IDockStudio_v1_0 DockStudio {
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A null string passed to the setter becomes a null BSTR, and an empty one becomes a
        /// zero-length BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        string TooltipText {
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Both accessors carry the non-browsable flag 1024, so CategoryID stays callable while
        /// hidden from browsers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        string CategoryID {
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The setter passes an interface pointer for the given object, and null is passed as a
        /// null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        BrileRix.ICategory_v1_0 Category {
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Commands is read-only and non-browsable. Each read returns a wrapped interface pointer
        /// from the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        BrileRix.ICommands_v1_0 Commands {
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// X and Y are passed by value as in-only single-precision numbers (VT_R4 in late-bound
        /// calls).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        void ShowDescriptionPopup([System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y);
        
        /// <summary>
        /// Description is a BSTR property that can be read and set.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        string Description {
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(11)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// 0x63 is 99, one below the first button-specific ID, and flag 64 hides the method. Flags
        /// is passed through unchanged as a 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x63)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
        void _Reserved01([System.Runtime.InteropServices.In()] int Flags);
        
        /// <summary>
        /// Tag is a VARIANT like _Default, so any Automation value, or null for an empty VARIANT,
        /// can be stored and read back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        object Tag {
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// Visible has DispId 1 yet comes after Tag. Early-bound slots follow declaration order
        /// while late binding follows DispId, so moving Visible up to match its number would shift
        /// every later slot and break early-bound calls.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        bool Visible {
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// -518 is the standard OLE dispatch ID for a Caption property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-518)]
        string Caption {
            [System.Runtime.InteropServices.DispIdAttribute(-518)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(-518)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// 0x64 is 100, the start of the button-specific IDs. State can be read and set as a
        /// CommandToolButtonStateConstants integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x64)]
        BrileRix.CommandToolButtonStateConstants State {
            [System.Runtime.InteropServices.DispIdAttribute(0x64)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(0x64)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Style has no setter, so no replacement object can be assigned through this interface.
        /// The getter returns an interface pointer typed as CommandToolButtonStyle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x65)]
        BrileRix.CommandToolButtonStyle Style {
            [System.Runtime.InteropServices.DispIdAttribute(0x65)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// 0x66 is 102. Behaviour, like Style, is read-only and comes back as a wrapped interface
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x66)]
        BrileRix.CommandToolButtonBehaviour Behaviour {
            [System.Runtime.InteropServices.DispIdAttribute(0x66)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// 0x67 is 103. Both accessors are non-browsable, so ImageID is hidden from browsers but
        /// still settable in code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x67)]
        string ImageID {
            [System.Runtime.InteropServices.DispIdAttribute(0x67)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(0x67)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// 0x68 is 104. Image takes and returns an interface pointer, and assigning null passes a
        /// null pointer to the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x68)]
        BrileRix.IImage_v1_0 Image {
            [System.Runtime.InteropServices.DispIdAttribute(0x68)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(0x68)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// 0x69 is 105, the highest ID and the last slot. Any member added later belongs after it
        /// so that existing slot positions stay the same.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x69)]
        BrileRix.IHotKeys_v1_0 HotKeys {
            [System.Runtime.InteropServices.DispIdAttribute(0x69)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
}
