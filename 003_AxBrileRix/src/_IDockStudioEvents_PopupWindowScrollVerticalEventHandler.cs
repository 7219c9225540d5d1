/*
 * Handler type for PopupWindowScrollVertical: takes a sender and a
 * _IDockStudioEvents_PopupWindowScrollVerticalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_PopupWindowScrollVerticalEvent e);
}
