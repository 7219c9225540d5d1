/*
 * Redeclares three command members with new: Delete, ShowDescriptionPopup and _Reserved01. They
 * keep DISPIDs -801, 10 and 99, so calls made through this interface bind to its own slots.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace BrileRix;

[TypeLibType(4304)]
[DefaultMember("_Default")]
[Guid("9BE1EA36-693A-4649-AFDE-61446C185374")]
[ComImport]
public interface ICommandMRUFileList : Command
{
    [DispId(-801)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    new void Delete();

    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    new void ShowDescriptionPopup([In] float X, [In] float Y);

    [TypeLibFunc(64)]
    [DispId(99)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    new void _Reserved01([In] int Flags);
}
