/*
 * Handler type for CommandClick: takes a sender and a _IDockStudioEvents_CommandClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandClickEventHandler(object sender, _IDockStudioEvents_CommandClickEvent e);
}
