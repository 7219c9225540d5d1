/*
 * Handler type for DocumentWindowHide: takes a sender and a
 * _IDockStudioEvents_DocumentWindowHideEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowHideEventHandler(object sender, _IDockStudioEvents_DocumentWindowHideEvent e);
}
