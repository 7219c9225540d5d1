/*
 * Drag-handle settings exchanged with the COM server, so the numbers must match the server's.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    [Guid("EB757C0E-D209-4180-89F0-274C7317BBAF")]
    public enum DragHandleConstants
    {
        dsxpDragHandleDouble = 2,
        /// <summary>
        /// Inherit is -1, which sits outside the 0 to 2 run of the other values.
        /// </summary>
        dsxpDragHandleInherit = -1,
        dsxpDragHandleNone = 0,
        dsxpDragHandleSingle = 1
    }
}
