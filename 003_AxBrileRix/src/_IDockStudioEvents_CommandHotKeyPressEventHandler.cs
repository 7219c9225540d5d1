/*
 * Handler type for CommandHotKeyPress: takes a sender and a
 * _IDockStudioEvents_CommandHotKeyPressEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandHotKeyPressEventHandler(object sender, _IDockStudioEvents_CommandHotKeyPressEvent e);
}
