/*
 * Handler type for DocumentWindowExitFocus: takes a sender and a
 * _IDockStudioEvents_DocumentWindowExitFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowExitFocusEventHandler(object sender, _IDockStudioEvents_DocumentWindowExitFocusEvent e);
}
