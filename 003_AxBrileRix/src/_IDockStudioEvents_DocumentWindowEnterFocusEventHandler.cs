/*
 * Handler type for DocumentWindowEnterFocus: takes a sender and a
 * _IDockStudioEvents_DocumentWindowEnterFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowEnterFocusEventHandler(object sender, _IDockStudioEvents_DocumentWindowEnterFocusEvent e);
}
