/*
 * Handler type for PopupWindowResize: takes a sender and a
 * _IDockStudioEvents_PopupWindowResizeEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_PopupWindowResizeEventHandler(object sender, _IDockStudioEvents_PopupWindowResizeEvent e);
}
