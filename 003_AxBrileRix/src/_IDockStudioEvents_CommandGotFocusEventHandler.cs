/*
 * Handler type for CommandGotFocus: takes a sender and a _IDockStudioEvents_CommandGotFocusEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandGotFocusEventHandler(object sender, _IDockStudioEvents_CommandGotFocusEvent e);
}
