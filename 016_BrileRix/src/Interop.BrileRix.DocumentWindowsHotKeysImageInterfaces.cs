/*
 * Declares COM interop interfaces for a COM server's document-window collection, its hotkey
 * collection, single hotkeys and an image object. None of the members has a managed body: each
 * call goes through the runtime-callable wrapper to the COM object, and a failing HRESULT comes
 * back as an exception. Document windows, hotkeys and hotkey collections each have two interfaces,
 * a current one and a _v1_0 one, and members the pair shares keep the same dispatch IDs, so
 * late-bound callers reach the same server entry through either. Collections hand out enumerators
 * for foreach, and objects point back to their owners through DockStudio or HotKeys properties. No
 * InterfaceType is set, so the interfaces are dual and early-bound calls go by vtable slot, which
 * means members must stay in their declared order.
 */
namespace BrileRix {
    #pragma warning disable 108
    
    
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("F8B9E20F-52B8-40FC-B994-8F1CE3CCFB9F")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public partial interface IDocumentWindows : System.Collections.IEnumerable {
        
        /// <summary>
        /// Dispatch ID -4 is the standard COM ID for a new enumerator. The custom marshaler wraps
        /// the server's IEnumVARIANT as an IEnumerator, so foreach over this collection walks the
        /// server's items. The new modifier redeclares the method in this interface's own member
        /// list, where the runtime binds it to the server's slot instead of the inherited
        /// IEnumerable member.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Uses dispatch ID 3, the same as Arrange on IDocumentWindows_v1_0, so both interfaces
        /// reach one server method. The enum argument travels as its underlying integer, and no
        /// range check is made on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Arrange([System.Runtime.InteropServices.InAttribute()] BrileRix.DocumentWindowArrangementConstants Arrangement);
        
        /// <summary>
        /// Shares dispatch ID 4 with HideAll on IDocumentWindows_v1_0. It takes no arguments and
        /// returns nothing, so any failure shows up only as a thrown exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void HideAll();
        
        /// <summary>
        /// This hidden entry keeps dispatch ID 10 and the IDocumentWindowForm_v1_0 result of
        /// IDocumentWindows_v1_0.AddForm, while AddForm below uses ID 201. Every parameter is
        /// optional: Name and Caption default to empty strings sent as BSTRs, Icon to null, Visible
        /// to false and DocumentTabGroup to dsxpDocumentTabGroupActive. Form and
        /// RelativeDocumentWindow declare no default value. A C# caller that omits
        /// RelativeDocumentWindow passes Type.Missing, which reaches the server as a not-supplied
        /// VARIANT. For example, AddForm_v1_0("Log") sends "Log", "", null, no Form, false, the
        /// active tab group and no relative window.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IDocumentWindowForm_v1_0 AddForm_v1_0([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Caption, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp Icon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] [System.Runtime.CompilerServices.IDispatchConstant()] object Form, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(BrileRix.DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] BrileRix.DocumentTabGroupConstants DocumentTabGroup, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object RelativeDocumentWindow);
        
        /// <summary>
        /// This hidden lookup keeps dispatch ID 150 and the versioned result type of
        /// IDocumentWindows_v1_0.GetForm. Index is marshaled as a VARIANT, so a number, a string or
        /// any other VARIANT-compatible value can be passed. The server decides which kinds it
        /// accepts and what an unknown index does; a failing HRESULT surfaces as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(150)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IDocumentWindowForm_v1_0 GetForm_v1_0([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Takes the same parameters and defaults as AddForm_v1_0 but binds to dispatch ID 201 and
        /// is typed to return DocumentWindowForm, so callers get that type without a cast. The
        /// interface pointer the server returns is wrapped on arrival, and a null pointer comes
        /// back as null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(201)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.DocumentWindowForm AddForm([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Caption, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp Icon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] [System.Runtime.CompilerServices.IDispatchConstant()] object Form, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(BrileRix.DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] BrileRix.DocumentTabGroupConstants DocumentTabGroup, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object RelativeDocumentWindow);
        
        /// <summary>
        /// Takes the same VARIANT Index as GetForm_v1_0 but uses dispatch ID 202 and returns
        /// DocumentWindowForm. Code that switches between the two lookups must expect different
        /// result types for the same index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(202)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.DocumentWindowForm GetForm([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }
    
    /// <summary>
    /// A versioned document-window collection with its own GUID, so QueryInterface for it succeeds
    /// only if the server implements it. Besides adding and looking up forms, it carries the
    /// indexer, the two counts, the default style objects and the link back to DockStudio.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("43B37B6D-F9B5-46A6-91FE-F24D96E2C405")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IDocumentWindows_v1_0 : System.Collections.IEnumerable {
        
        /// <summary>
        /// Dispatch ID 0 is the COM default-value ID, so a late-bound collection(x) resolves to
        /// this indexer. Index is a VARIANT as in GetForm, and the result is a DocumentWindow_v1_0
        /// wrapped from the returned interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        BrileRix.DocumentWindow_v1_0 this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index] {
            // FNonBrowsable hides the getter from object browsers only; code can still call it.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The value is read from the server on every access and is not stored here, so it can
        /// differ between two reads if windows are added or removed in between.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int Count {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }
        
        /// <summary>
        /// Follows the same enumerator contract and dispatch ID -4 as
        /// IDocumentWindows.GetEnumerator, so foreach works the same through either interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Read-only link from the collection to its IDockStudio_v1_0 object. It is non-browsable
        /// but can still be read from code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        BrileRix.IDockStudio_v1_0 DockStudio {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void Arrange([System.Runtime.InteropServices.InAttribute()] BrileRix.DocumentWindowArrangementConstants Arrangement);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void HideAll();
        
        /// <summary>
        /// A second count under dispatch ID 5, also fetched live. Reading Count and VisibleCount
        /// one after the other can see two different collection states if the server changes in
        /// between.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        int VisibleCount {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            get;
        }
        
        /// <summary>
        /// On this interface AddForm takes dispatch ID 10 and returns IDocumentWindowForm_v1_0, the
        /// same binding as IDocumentWindows.AddForm_v1_0. Its parameter defaults match: empty Name
        /// and Caption, null Icon, Visible false, the active tab group, and no declared default for
        /// Form or RelativeDocumentWindow.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IDocumentWindowForm_v1_0 AddForm([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute("")] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Caption, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp Icon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] [System.Runtime.CompilerServices.IDispatchConstant()] object Form, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool Visible, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(BrileRix.DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] BrileRix.DocumentTabGroupConstants DocumentTabGroup, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object RelativeDocumentWindow);
        
        /// <summary>
        /// Only a getter is declared, so callers get the DocumentWindowStyle object but cannot
        /// replace it through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(50)]
        BrileRix.DocumentWindowStyle DefaultStyle {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(50)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Like DefaultStyle, this returns a DocumentWindowTabStyle object with no setter, under
        /// its own dispatch ID 90.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(90)]
        BrileRix.DocumentWindowTabStyle DefaultTabStyle {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(90)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Uses dispatch ID 150, the same as the hidden IDocumentWindows.GetForm_v1_0, and returns
        /// the versioned form interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(150)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IDocumentWindowForm_v1_0 GetForm([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Index);
    }
    
    /// <summary>
    /// A minimal hotkey interface that exposes only Delete.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.GuidAttribute("F50ADEE5-8E1B-4810-B344-AE3FC965D402")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IHotKey {
        /// <summary>
        /// Dispatch ID -801 is shared with IHotKey_v1_0.Delete and IImage.Delete, so a late-bound
        /// Delete call uses the same ID on all three objects.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        void Delete();
    }
    
    /// <summary>
    /// A versioned hotkey object. It gives a read-only view of one key combination through Index,
    /// Modifiers, Code and Text, plus a writable Tag, a Delete call, and links to its collection
    /// and to DockStudio.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.GuidAttribute("1E493EEA-54B5-4FF5-B8DA-6BA58056E005")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IHotKey_v1_0 {
        
        /// <summary>
        /// Dispatch ID 0, together with DefaultMember on the interface, makes _Default the value a
        /// late-bound caller gets when it uses the hotkey without naming a member. It comes back as
        /// a VARIANT, so its managed type depends on what the server stores there.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        object _Default {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A read-only number the server assigns. The IHotKeys_v1_0 indexer also takes an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int Index {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }
        
        /// <summary>
        /// Arrives as an integer and is cast to HotKeyModifierConstants without validation, so a
        /// value outside the named members can still appear.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        BrileRix.HotKeyModifierConstants Modifiers {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            get;
        }
        
        /// <summary>
        /// Like Modifiers, the key code is cast from the server's integer with no range check on
        /// the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        BrileRix.HotKeyCodeConstants Code {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            get;
        }
        
        /// <summary>
        /// After Delete, the managed wrapper still exists. Whether later calls on it succeed is up
        /// to the server, and any failing HRESULT is thrown as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        void Delete();
        
        /// <summary>
        /// Link from a hotkey to the IHotKeys_v1_0 collection holding it. It is non-browsable but
        /// readable from code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        BrileRix.IHotKeys_v1_0 HotKeys {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        BrileRix.IDockStudio_v1_0 DockStudio {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Dispatch ID -517 is the standard COM ID for a Text property. The value arrives as a BSTR
        /// and has no setter here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-517)]
        string Text {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(-517)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Tag is the only read-write property on this interface. Any VARIANT-compatible value,
        /// such as a string or an int, can be set and later read back through the getter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        object Tag {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            get;
            // The setter shares dispatch ID 6 with the getter, as a COM property-get and
            // property-put pair does.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
            set;
        }
    }
    
    /// <summary>
    /// A hotkey collection with enumeration and two Add entries. Add_v1_0 is hidden, keeps dispatch
    /// ID 2 of IHotKeys_v1_0.Add and returns IHotKey_v1_0; Add uses ID 4 and returns HotKey.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("55EF7390-CDFD-438B-8FBD-F47822699156")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IHotKeys : System.Collections.IEnumerable {
        
        /// <summary>
        /// Uses the same -4 enumerator binding as the other collections, so foreach yields the
        /// server's hotkey items.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Both arguments are sent as the enums' integer values. What happens with a duplicate or
        /// unsupported combination is the server's decision, and a failing HRESULT is thrown.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IHotKey_v1_0 Add_v1_0([System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyModifierConstants Modifiers, [System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyCodeConstants Code);
        
        /// <summary>
        /// Takes the same two arguments as Add_v1_0 but binds to dispatch ID 4 and is typed to
        /// return HotKey, so code moving between the two must expect different result types.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.HotKey Add([System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyModifierConstants Modifiers, [System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyCodeConstants Code);
    }
    
    /// <summary>
    /// A versioned hotkey collection with indexer, Count, enumerator, Add and a DockStudio link.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("7D807B67-E25B-4D0D-B8CD-6B11A9ABF93D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IHotKeys_v1_0 : System.Collections.IEnumerable {
        
        /// <summary>
        /// Unlike the document-window indexer, this one takes a plain int, so lookup is by number
        /// only. How out-of-range values are handled is up to the server, and any failing HRESULT
        /// is thrown.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        BrileRix.IHotKey_v1_0 this[[System.Runtime.InteropServices.InAttribute()] int Index] {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read from the server on each access, so a loop bounded by Count should reread it if
        /// hotkeys are added or deleted inside the loop.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int Count {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            get;
        }
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalTypeRef=typeof(System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler))]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Uses dispatch ID 2, the same as the hidden IHotKeys.Add_v1_0, and returns IHotKey_v1_0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        BrileRix.IHotKey_v1_0 Add([System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyModifierConstants Modifiers, [System.Runtime.InteropServices.InAttribute()] BrileRix.HotKeyCodeConstants Code);
        
        /// <summary>
        /// Non-browsable link from the hotkey collection back to IDockStudio_v1_0, under dispatch
        /// ID 3.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        BrileRix.IDockStudio_v1_0 DockStudio {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FNonBrowsable)]
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// An image object with two members, ChangePicture and Delete.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Reflection.DefaultMemberAttribute("_Default")]
    [System.Runtime.InteropServices.GuidAttribute("E7B9C329-CCD8-4CC4-8AB1-E6A600246940")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IImage {
        
        /// <summary>
        /// Picture is required. Mask defaults to null and MaskColor to 4294967295, the largest
        /// uint, passed as an OLE_COLOR. So ChangePicture(pic) sends pic, a null mask and that
        /// colour value. ComAliasName only records the COM type names stdole.IPictureDisp and
        /// stdole.OLE_COLOR and does not change how the arguments are marshaled.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        void ChangePicture([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp Picture, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")] stdole.IPictureDisp Mask, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(4294967295u)] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint MaskColor);
        
        /// <summary>
        /// Shares dispatch ID -801 with the hotkey Delete methods. The managed wrapper stays alive
        /// after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(-801)]
        void Delete();
    }
}
