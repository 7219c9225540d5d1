/*
 * Handler type for DocumentWindowResize: takes a sender and a
 * _IDockStudioEvents_DocumentWindowResizeEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowResizeEventHandler(object sender, _IDockStudioEvents_DocumentWindowResizeEvent e);
}
