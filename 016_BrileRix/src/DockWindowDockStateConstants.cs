/*
 * Dock states of a window: Docked 0, Floating 1, Collapsed 2, Expanded 3.
 */
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("26705683-46A1-434F-8502-218FA95E365F")]
    public enum DockWindowDockStateConstants
    {
        dsxpDockWindowDockStateDocked,
        dsxpDockWindowDockStateFloating,
        dsxpDockWindowDockStateCollapsed,
        dsxpDockWindowDockStateExpanded
    }
}
