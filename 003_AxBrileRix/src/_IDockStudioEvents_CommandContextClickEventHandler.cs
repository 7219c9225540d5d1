/*
 * Handler type for CommandContextClick: takes a sender and a
 * _IDockStudioEvents_CommandContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandContextClickEventHandler(object sender, _IDockStudioEvents_CommandContextClickEvent e);
}
