/*
 * Handler type for DockWindowContextClick: takes a sender and a
 * _IDockStudioEvents_DockWindowContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowContextClickEventHandler(object sender, _IDockStudioEvents_DockWindowContextClickEvent e);
}
