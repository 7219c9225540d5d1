/*
 * Handler type for DockWindowCollapse: takes a sender and a
 * _IDockStudioEvents_DockWindowCollapseEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowCollapseEventHandler(object sender, _IDockStudioEvents_DockWindowCollapseEvent e);
}
