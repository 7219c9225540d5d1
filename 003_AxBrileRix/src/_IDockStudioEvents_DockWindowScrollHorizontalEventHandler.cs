/*
 * Handler type for DockWindowScrollHorizontal: takes a sender and a
 * _IDockStudioEvents_DockWindowScrollHorizontalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_DockWindowScrollHorizontalEvent e);
}
