/*
 * Handler type for CommandKeyDown: takes a sender and a _IDockStudioEvents_CommandKeyDownEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandKeyDownEventHandler(object sender, _IDockStudioEvents_CommandKeyDownEvent e);
}
