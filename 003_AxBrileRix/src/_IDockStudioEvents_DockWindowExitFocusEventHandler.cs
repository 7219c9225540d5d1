/*
 * Handler type for DockWindowExitFocus: takes a sender and a
 * _IDockStudioEvents_DockWindowExitFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowExitFocusEventHandler(object sender, _IDockStudioEvents_DockWindowExitFocusEvent e);
}
