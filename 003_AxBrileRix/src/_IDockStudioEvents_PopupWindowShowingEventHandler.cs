/*
 * Handler type for PopupWindowShowing: takes a sender and a
 * _IDockStudioEvents_PopupWindowShowingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowShowingEventHandler(object sender, _IDockStudioEvents_PopupWindowShowingEvent e);
}
