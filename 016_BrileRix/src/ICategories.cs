/*
 * Declares the COM interface for the category collection, whose members the server implements. It
 * can enumerate categories, add one by name through Add or its Add_v1_0 twin, and swap two entries
 * by index.
 */
namespace BrileRix
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("6BE9FEAD-2650-4D04-8369-3A3B3C1EDB91"), TypeLibType((short)0x10d0)]
    public interface ICategories : IEnumerable
    {
        /// <summary>
        /// The new modifier redeclares IEnumerable.GetEnumerator with DispId -4 and the enumerator
        /// marshaler, so the call reaches the server's enumerator and comes back as an IEnumerator.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc((short)0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new IEnumerator GetEnumerator();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(3)]
        [TypeLibFunc((short)0x40)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ICategory_v1_0 Add_v1_0([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Both indexes cross as VARIANTs, so each one carries the runtime type of the object the
        /// caller passes.
        /// </summary>
        [TypeLibFunc((short)0x40)]
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Swap([In, MarshalAs(UnmanagedType.Struct)] object Index1, [In, MarshalAs(UnmanagedType.Struct)] object Index2);
        /// <summary>
        /// Name crosses as a BSTR, and the result uses the Category interface, while Add_v1_0
        /// returns ICategory_v1_0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        Category Add([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
