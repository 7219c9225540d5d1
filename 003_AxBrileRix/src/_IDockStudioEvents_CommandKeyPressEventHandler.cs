/*
 * Handler type for CommandKeyPress: takes a sender and a _IDockStudioEvents_CommandKeyPressEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandKeyPressEventHandler(object sender, _IDockStudioEvents_CommandKeyPressEvent e);
}
