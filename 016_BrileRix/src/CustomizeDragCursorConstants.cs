/*
 * Drag cursor choices; None, Move and Copy take 0 to 2 implicitly.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("419FCA3E-2413-4AC5-92CB-E6F04BC6EC30")]
    public enum CustomizeDragCursorConstants
    {
        dsxpCustomizeDragCursorNone,
        dsxpCustomizeDragCursorMove,
        dsxpCustomizeDragCursorCopy,
        /// <summary>
        /// Jumps to 99, so 3 through 98 are unassigned; code that maps by value must not assume a
        /// contiguous range.
        /// </summary>
        dsxpCustomizeDragCursorCustom = 99
    }
}
