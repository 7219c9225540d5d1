/*
 * Docking positions, numbered 0 to 8 in declaration order.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("5823A17D-2660-421E-9098-6010AFD71EF2")]
    public enum DockWindowPositionConstants
    {
        dsxpDockWindowPositionLeft,
        dsxpDockWindowPositionTop,
        dsxpDockWindowPositionRight,
        dsxpDockWindowPositionBottom,
        /// <summary>
        /// Tabbed is 4. The Inner values that follow reuse the Left, Top, Right, Bottom order at 5
        /// to 8.
        /// </summary>
        dsxpDockWindowPositionTabbed,
        dsxpDockWindowPositionInnerLeft,
        dsxpDockWindowPositionInnerTop,
        dsxpDockWindowPositionInnerRight,
        dsxpDockWindowPositionInnerBottom
    }
}
