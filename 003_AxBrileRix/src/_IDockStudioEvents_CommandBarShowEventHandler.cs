/*
 * Handler type for CommandBarShow: takes a sender and a _IDockStudioEvents_CommandBarShowEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarShowEventHandler(object sender, _IDockStudioEvents_CommandBarShowEvent e);
}
