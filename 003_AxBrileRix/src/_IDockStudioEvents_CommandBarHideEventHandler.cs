/*
 * Handler type for CommandBarHide: takes a sender and a _IDockStudioEvents_CommandBarHideEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarHideEventHandler(object sender, _IDockStudioEvents_CommandBarHideEvent e);
}
