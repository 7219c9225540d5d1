/*
 * Handler type for DocumentWindowContextClick: takes a sender and a
 * _IDockStudioEvents_DocumentWindowContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowContextClickEventHandler(object sender, _IDockStudioEvents_DocumentWindowContextClickEvent e);
}
