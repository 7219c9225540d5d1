/*
 * Enumeration passed across the COM boundary; with no explicit values, Mouse is 0 and Key is 1.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("197D51C5-C2E3-4787-BB19-BE6F137E4741")]
    public enum ContextTypeConstants
    {
        dsxpContextTypeMouse,
        dsxpContextTypeKey
    }
}
