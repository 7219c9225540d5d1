/*
 * Handler type for CommandBarHiding: takes a sender and a
 * _IDockStudioEvents_CommandBarHidingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarHidingEventHandler(object sender, _IDockStudioEvents_CommandBarHidingEvent e);
}
