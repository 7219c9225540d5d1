/*
 * Handler type for CommandLostFocus: takes a sender and a
 * _IDockStudioEvents_CommandLostFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandLostFocusEventHandler(object sender, _IDockStudioEvents_CommandLostFocusEvent e);
}
