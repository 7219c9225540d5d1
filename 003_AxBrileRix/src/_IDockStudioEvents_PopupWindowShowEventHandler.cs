/*
 * Handler type for PopupWindowShow: takes a sender and a _IDockStudioEvents_PopupWindowShowEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowShowEventHandler(object sender, _IDockStudioEvents_PopupWindowShowEvent e);
}
