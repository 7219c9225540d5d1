/*
 * Handler type for DocumentWindowShowing: takes a sender and a
 * _IDockStudioEvents_DocumentWindowShowingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowShowingEventHandler(object sender, _IDockStudioEvents_DocumentWindowShowingEvent e);
}
