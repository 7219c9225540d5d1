/*
 * Wrapper for the image-edit ActiveX control. Each member is an extern InternalCall stub that the
 * runtime dispatches to the COM object by its DispId. Events come back through
 * _ICustomizeImageEditEvents. The partial class can carry further members in other declarations.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComSourceInterfaces("BrileRix._ICustomizeImageEditEvents\0\0"), ComImport, ClassInterface(ClassInterfaceType.None), Guid("C5C86ADB-C8E3-42AF-B035-45B13E71D1AA"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
    public partial class CustomizeImageEditClass : ICustomizeImageEdit, CustomizeImageEdit, _ICustomizeImageEditEvents_Event
    {
        /// <summary>
        /// The shift methods use consecutive ids: Left is 7, Up 8, Right 9 and Down 10. Late-bound
        /// calls resolve by these ids, not by declaration order, which differs here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        public virtual extern void ShiftRight();
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void About();
        [DispId(-550), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Refresh();
        /// <summary>
        /// DiscardChanges (17) and ApplyChanges (16) are the two closing operations on an edit.
        /// Keep their ids paired if either is changed.
        /// </summary>
        [DispId(17), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DiscardChanges();
        [DispId(16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ApplyChanges();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        public virtual extern void ShiftUp();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        public virtual extern void ShiftLeft();
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShiftDown();
        /// <summary>
        /// Clear uses DispId 6, just below the shift block.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Clear();
    }
}
