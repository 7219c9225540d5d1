/*
 * Declares the COM class for the hot key collection, with calls forwarded to the server. Add
 * registers a modifier and key code pair and returns a HotKey, and Add_v1_0 does the same under
 * its own dispatch ID, returning the older IHotKey_v1_0.
 */
namespace BrileRix
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("088EDC92-9746-455B-8188-D4E8E56BB2CC"), ClassInterface((short)0)]
    public class HotKeysClass : IHotKeys, HotKeys, IEnumerable
    {
        /// <summary>
        /// DispId -4 and the custom marshaler turn the server's IEnumVARIANT into an IEnumerator
        /// for foreach.
        /// </summary>
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)0x40)]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// Modifiers and Code travel as their enum numbers, so any value outside the listed
        /// constants still reaches the server as a plain integer.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)0x40)]
        [DispId(2)]
        public virtual extern IHotKey_v1_0 Add_v1_0([In] HotKeyModifierConstants Modifiers, [In] HotKeyCodeConstants Code);
        /// <summary>
        /// This is the same pair of inputs as Add_v1_0 under dispatch ID 4, returning the HotKey
        /// interface.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern HotKey Add([In] HotKeyModifierConstants Modifiers, [In] HotKeyCodeConstants Code);
    }
}
