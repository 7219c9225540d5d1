/*
 * Handler type for DockWindowHide: takes a sender and a _IDockStudioEvents_DockWindowHideEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowHideEventHandler(object sender, _IDockStudioEvents_DockWindowHideEvent e);
}
