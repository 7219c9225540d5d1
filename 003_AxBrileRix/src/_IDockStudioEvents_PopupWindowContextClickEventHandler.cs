/*
 * Handler type for PopupWindowContextClick: takes a sender and a
 * _IDockStudioEvents_PopupWindowContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowContextClickEventHandler(object sender, _IDockStudioEvents_PopupWindowContextClickEvent e);
}
