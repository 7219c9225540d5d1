/*
 * Handler type for CommandBarDock: takes a sender and a _IDockStudioEvents_CommandBarDockEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarDockEventHandler(object sender, _IDockStudioEvents_CommandBarDockEvent e);
}
