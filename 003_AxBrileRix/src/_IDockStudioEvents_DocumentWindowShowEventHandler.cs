/*
 * Handler type for DocumentWindowShow: takes a sender and a
 * _IDockStudioEvents_DocumentWindowShowEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowShowEventHandler(object sender, _IDockStudioEvents_DocumentWindowShowEvent e);
}
