/*
 * Handler type for DockWindowShow: takes a sender and a _IDockStudioEvents_DockWindowShowEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowShowEventHandler(object sender, _IDockStudioEvents_DockWindowShowEvent e);
}
