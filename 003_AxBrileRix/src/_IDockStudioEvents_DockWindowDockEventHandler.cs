/*
 * Handler type for DockWindowDock: takes a sender and a _IDockStudioEvents_DockWindowDockEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowDockEventHandler(object sender, _IDockStudioEvents_DockWindowDockEvent e);
}
