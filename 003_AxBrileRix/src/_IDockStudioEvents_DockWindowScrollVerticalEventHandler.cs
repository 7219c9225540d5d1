/*
 * Handler type for DockWindowScrollVertical: takes a sender and a
 * _IDockStudioEvents_DockWindowScrollVerticalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_DockWindowScrollVerticalEvent e);
}
