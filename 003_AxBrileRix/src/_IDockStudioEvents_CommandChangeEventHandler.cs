/*
 * Handler type for CommandChange: takes a sender and a _IDockStudioEvents_CommandChangeEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandChangeEventHandler(object sender, _IDockStudioEvents_CommandChangeEvent e);
}
