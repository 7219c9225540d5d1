/*
 * Declares two managed views of COM interfaces for a window-list command. ICommandWindowList,
 * based on Command, lists only three methods with their dispatch IDs. ICommandWindowList_v1_0,
 * based on Command_v1_0, restates the shared command members at DispIds 0 to 12 and 99, then adds
 * Style, Behaviour and DocumentWindow at 100 to 102. Both are ComImport interfaces with no managed
 * state, so each call goes to the COM object, either early-bound through the slot its declaration
 * position gives it or late-bound by DispId. A cast to either type asks the COM object for the
 * GUID on that type's attribute.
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
    /// This GUID differs from the one on ICommandWindowList_v1_0, so a COM object can answer to
    /// one, both or neither, and each cast is checked on its own. TypeLibType 4304 marks the
    /// interface as hidden, dual, non-extensible and dispatchable.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("C0451DFD-E527-406F-93A8-06548A8D2274")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4304)))]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface ICommandWindowList : Command {
        
        /// <summary>
        /// These three methods carry InternalCall explicitly, and their bodies come from the
        /// runtime's COM call path. Delete uses -801, the standard OLE Delete dispatch ID, which is
        /// also the ID Delete has in ICommandWindowList_v1_0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// X and Y are passed by value as in-only single-precision numbers. DispId 10 matches
        /// ShowDescriptionPopup in ICommandWindowList_v1_0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowDescriptionPopup([System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y);
        
        /// <summary>
        /// DispId 99 is written in decimal here, while the other interfaces write it as 0x63; both
        /// are the same number. The short cast for flag 64 is the same type as the Int16 casts
        /// elsewhere, and it hides the method from browsers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(99)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void _Reserved01([System.Runtime.InteropServices.In()] int Flags);
    }
    
    /// <summary>
    /// ICommandWindowList_v1_0 carries the same flag set as ICommandWindowList. Its own GUID
    /// selects this slot layout when a COM object is cast to it.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("125BDC13-155A-4C66-B780-9EC687D19FD0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4304)))]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface ICommandWindowList_v1_0 : Command_v1_0 {
        
        /// <summary>
        /// DispId 0 makes _Default the value property for late-bound callers. DefaultMember on the
        /// interface also names it as the default member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        object _Default {
            // The value crosses as a VARIANT, so any Automation type can come back, and an empty
            // VARIANT arrives as null.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // Input-only VARIANT: changes the callee makes to it are not copied back.
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        /// ID has only a getter. The BSTR result becomes a managed string, and the marshaler frees
        /// the native copy.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        string ID {
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Index is a plain 32-bit int and needs no marshaling attribute.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        int Index {
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Name uses -800, the standard OLE Name dispatch ID, and supports both get and set.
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
        /// Type arrives as an integer cast to CommandTypeConstants, so unnamed values pass through
        /// unchecked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        BrileRix.CommandTypeConstants Type {
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// -514 is the standard Enabled ID. The bool is marshaled as VARIANT_BOOL by default on COM
        /// interfaces.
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
        /// Delete appears here and in ICommandWindowList with the same DispId. A failing HRESULT
        /// surfaces as an exception because PreserveSig is not set.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        void Delete();
        
        /// <summary>
        /// Flag 1024 hides DockStudio from browsers, and it remains callable. The getter returns a
        /// wrapped interface pointer.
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
        /// Passing null to the TooltipText setter sends a null BSTR rather than an empty string.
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
        /// CategoryID is non-browsable on both accessors, just like DockStudio and Commands.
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
        /// Category passes interface pointers both ways, so assigning null sends a null pointer.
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
        /// Commands is read-only and non-browsable.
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
        /// The DispId and parameter marshaling match ShowDescriptionPopup in ICommandWindowList.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        void ShowDescriptionPopup([System.Runtime.InteropServices.In()] float X, [System.Runtime.InteropServices.In()] float Y);
        
        /// <summary>
        /// Description is a BSTR in both directions.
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
        /// 0x63 is 99, and the hidden flag 64 keeps this method out of browsers. Flags goes through
        /// as an in-only int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x63)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
        void _Reserved01([System.Runtime.InteropServices.In()] int Flags);
        
        /// <summary>
        /// Tag is a VARIANT slot that can hold any Automation value.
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
        /// Visible keeps DispId 1 but sits after Tag. Reordering members to follow their IDs would
        /// shift the early-bound slots that come later.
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
        /// Caption uses -518, the standard OLE Caption dispatch ID.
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
        /// DispId 100 here is the same number as the 0x64 used for State on the tool-button
        /// interface. Dispatch IDs belong to each interface separately, so the two do not clash.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100)]
        BrileRix.CommandWindowListStyle Style {
            [System.Runtime.InteropServices.DispIdAttribute(100)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Behaviour is read-only and returned as an interface pointer typed as
        /// CommandWindowListBehaviour.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(101)]
        BrileRix.CommandWindowListBehaviour Behaviour {
            [System.Runtime.InteropServices.DispIdAttribute(101)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DocumentWindow is read-only and non-browsable (1024), and its type is an interface
        /// pointer. It holds the last slot, so new members go after it to keep existing positions
        /// stable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(102)]
        BrileRix.DocumentWindow_v1_0 DocumentWindow {
            [System.Runtime.InteropServices.DispIdAttribute(102)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(1024)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
}
