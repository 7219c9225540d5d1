/*
 * Declares the COM class for a single hot key. Its Delete call is forwarded to the server under
 * the standard OLE delete dispatch ID -801.
 */
namespace BrileRix
{
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface((short)0), Guid("A8074185-FE2D-428E-801C-4F8727303921"), DefaultMember("_Default")]
    public class HotKeyClass : IHotKey, HotKey
    {
        [DispId(-801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Delete();
    }
}
