/*
 * Declares a COM-imported interface, extending CommandBar, with reset, dock and delete calls that
 * the runtime forwards to the unmanaged object.
 */
namespace BrileRix
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("27A1A268-6536-4E7D-A66D-EEF8C235E8D6"), DefaultMember("_Default"), TypeLibType((short) 0x10d0)]
    public interface ICommandBarToolBar : CommandBar
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        void Reset();
        /// <summary>
        /// X and Y are optional VARIANTs. When a C# caller omits them, the compiler passes
        /// Type.Missing, which reaches COM as a parameter-not-found VARIANT.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.InternalCall)]
        void Dock([In] CommandBarPositionConstants Position, [Optional, In, MarshalAs(UnmanagedType.Struct)] object X, [MarshalAs(UnmanagedType.Struct), Optional, In] object Y);
        [DispId(-801), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
    }
}
