/*
 * Exposes a single Delete call at DISPID 2 on a COM list item, the same ID that
 * ICommandListItem_v1_0 uses.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

[TypeLibType(4304)]
[Guid("1ED01D11-0D27-4EFA-9F9C-D6A7F86F4BB8")]
[DefaultMember("Caption")]
[ComImport]
public interface ICommandListItem
{
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Delete();
}
