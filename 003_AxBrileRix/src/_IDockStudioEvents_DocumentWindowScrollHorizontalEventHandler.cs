/*
 * Handler type for DocumentWindowScrollHorizontal: takes a sender and a
 * _IDockStudioEvents_DocumentWindowScrollHorizontalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler(object sender, _IDockStudioEvents_DocumentWindowScrollHorizontalEvent e);
}
