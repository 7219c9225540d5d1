/*
 * Event mode values passed to the COM server, which must keep these exact numbers.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    [Guid("264A7602-111C-4962-8A68-409C55C8CC63")]
    public enum EventModeConstants
    {
        /// <summary>
        /// Both is its own value 2, not Global|Local, which would be 0|1 = 1, the same as Local.
        /// </summary>
        dsxpEventModeBoth = 2,
        dsxpEventModeGlobal = 0,
        dsxpEventModeLocal = 1
    }
}
