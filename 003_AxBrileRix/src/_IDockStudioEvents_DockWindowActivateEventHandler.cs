/*
 * Handler type for DockWindowActivate: takes a sender and a
 * _IDockStudioEvents_DockWindowActivateEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowActivateEventHandler(object sender, _IDockStudioEvents_DockWindowActivateEvent e);
}
