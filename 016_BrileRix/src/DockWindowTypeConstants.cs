/*
 * There is a single member, so Form is 0 and is the only window type defined.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("DD5249F8-AF59-4DFF-B0E6-321476FA5A9B")]
    public enum DockWindowTypeConstants
    {
        dsxpDockWindowTypeForm
    }
}
