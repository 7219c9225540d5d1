/*
 * Handler type for CommandBarShowing: takes a sender and a
 * _IDockStudioEvents_CommandBarShowingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarShowingEventHandler(object sender, _IDockStudioEvents_CommandBarShowingEvent e);
}
