/*
 * Handler type for DockWindowResize: takes a sender and a
 * _IDockStudioEvents_DockWindowResizeEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowResizeEventHandler(object sender, _IDockStudioEvents_DockWindowResizeEvent e);
}
