/*
 * Handler type for PopupWindowScrollHorizontal: takes a sender and a
 * _IDockStudioEvents_PopupWindowScrollHorizontalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_PopupWindowScrollHorizontalEvent e);
}
