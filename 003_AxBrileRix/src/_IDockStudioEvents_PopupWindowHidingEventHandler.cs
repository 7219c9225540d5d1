/*
 * Handler type for PopupWindowHiding: takes a sender and a
 * _IDockStudioEvents_PopupWindowHidingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowHidingEventHandler(object sender, _IDockStudioEvents_PopupWindowHidingEvent e);
}
