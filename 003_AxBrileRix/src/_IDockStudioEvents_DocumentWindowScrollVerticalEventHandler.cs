/*
 * Handler type for DocumentWindowScrollVertical: takes a sender and a
 * _IDockStudioEvents_DocumentWindowScrollVerticalEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler(object sender, _IDockStudioEvents_DocumentWindowScrollVerticalEvent e);
}
