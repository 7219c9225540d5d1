/*
 * Handler type for CommandBarContextClick: takes a sender and a
 * _IDockStudioEvents_CommandBarContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarContextClickEventHandler(object sender, _IDockStudioEvents_CommandBarContextClickEvent e);
}
