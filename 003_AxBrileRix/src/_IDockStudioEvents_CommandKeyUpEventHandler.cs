/*
 * Handler type for CommandKeyUp: takes a sender and a _IDockStudioEvents_CommandKeyUpEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandKeyUpEventHandler(object sender, _IDockStudioEvents_CommandKeyUpEvent e);
}
