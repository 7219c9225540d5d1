/*
 * Handler type for DocumentWindowActivate: takes a sender and a
 * _IDockStudioEvents_DocumentWindowActivateEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DocumentWindowActivateEventHandler(object sender, _IDockStudioEvents_DocumentWindowActivateEvent e);
}
