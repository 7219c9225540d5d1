/*
 * Handler type for DocumentWindowHiding: takes a sender and a
 * _IDockStudioEvents_DocumentWindowHidingEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowHidingEventHandler(object sender, _IDockStudioEvents_DocumentWindowHidingEvent e);
}
