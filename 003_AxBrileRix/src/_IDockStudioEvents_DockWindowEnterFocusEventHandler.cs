/*
 * Handler type for DockWindowEnterFocus: takes a sender and a
 * _IDockStudioEvents_DockWindowEnterFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowEnterFocusEventHandler(object sender, _IDockStudioEvents_DockWindowEnterFocusEvent e);
}
