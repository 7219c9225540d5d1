/*
 * Handler type for DockWindowShowing: takes a sender and a
 * _IDockStudioEvents_DockWindowShowingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowShowingEventHandler(object sender, _IDockStudioEvents_DockWindowShowingEvent e);
}
