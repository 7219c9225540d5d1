/*
 * Declares the COM class for the document window collection, and every method is an extern call
 * forwarded to the COM server through the interfaces listed on the class. Because ClassInterface
 * is 0, no class interface is generated, so callers reach the members through those interfaces.
 * Windows are added with AddForm, fetched back by an Index VARIANT with GetForm, enumerated with
 * GetEnumerator, hidden together with HideAll, or laid out with Arrange. AddForm and GetForm each
 * have a _v1_0 twin with its own dispatch ID that returns IDocumentWindowForm_v1_0 instead of
 * DocumentWindowForm.
 */
namespace BrileRix
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface((short)0), Guid("7FDE5F35-1EFB-4383-836C-8FA6FA24A857")]
    public partial class DocumentWindowsClass : IDocumentWindows, DocumentWindows, IEnumerable
    {
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Arrange([In] DocumentWindowArrangementConstants Arrangement);
        /// <summary>
        /// Every parameter is optional. When omitted, Name and Caption become empty strings, Icon
        /// becomes null, Visible becomes false and the tab group becomes the active one, so by
        /// default the window is added hidden.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(10)]
        [TypeLibFunc((short)0x40)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IDocumentWindowForm_v1_0 AddForm_v1_0([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] stdole.IPictureDisp Icon, [In, Optional, MarshalAs(UnmanagedType.IDispatch), IDispatchConstant] object Form, [In, Optional, DefaultParameterValue(false)] bool Visible, [In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void HideAll();
        /// <summary>
        /// DispId -4 is the standard COM enumerator ID; the custom marshaler wraps the server's
        /// IEnumVARIANT as an IEnumerator, which lets foreach walk the collection.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        [TypeLibFunc((short)0x40)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// This takes the same parameters and defaults as AddForm_v1_0 but uses dispatch ID 0xc9
        /// (201) and returns DocumentWindowForm.
        /// </summary>
        [DispId(0xc9)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern DocumentWindowForm AddForm([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Name, [In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string Caption, [In, Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IPictureDisp")] stdole.IPictureDisp Icon, [In, Optional, MarshalAs(UnmanagedType.IDispatch), IDispatchConstant] object Form, [In, Optional, DefaultParameterValue(false)] bool Visible, [In, Optional, DefaultParameterValue(DocumentTabGroupConstants.dsxpDocumentTabGroupActive)] DocumentTabGroupConstants DocumentTabGroup, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelativeDocumentWindow);
        /// <summary>
        /// Index crosses as a VARIANT built from whatever object the caller passes, so the value's
        /// runtime type decides what the server receives.
        /// </summary>
        [DispId(150)]
        [TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern IDocumentWindowForm_v1_0 GetForm_v1_0([In, MarshalAs(UnmanagedType.Struct)] object Index);
        /// <summary>
        /// This is the counterpart of GetForm_v1_0 under dispatch ID 0xca (202), next to AddForm's
        /// 201.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0xca)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern DocumentWindowForm GetForm([In, MarshalAs(UnmanagedType.Struct)] object Index);
    }
}
