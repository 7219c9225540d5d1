/*
 * Handler type for DockWindowHiding: takes a sender and a
 * _IDockStudioEvents_DockWindowHidingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowHidingEventHandler(object sender, _IDockStudioEvents_DockWindowHidingEvent e);
}
