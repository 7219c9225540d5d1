/*
 * Handler type for DockWindowExpand: takes a sender and a
 * _IDockStudioEvents_DockWindowExpandEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowExpandEventHandler(object sender, _IDockStudioEvents_DockWindowExpandEvent e);
}
