/*
 * Handler type for PopupWindowHide: takes a sender and a _IDockStudioEvents_PopupWindowHideEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowHideEventHandler(object sender, _IDockStudioEvents_PopupWindowHideEvent e);
}
