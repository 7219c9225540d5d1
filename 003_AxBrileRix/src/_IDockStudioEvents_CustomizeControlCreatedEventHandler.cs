/*
 * Handler type for CustomizeControlCreated: takes a sender and a
 * _IDockStudioEvents_CustomizeControlCreatedEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeControlCreatedEventHandler(object sender, _IDockStudioEvents_CustomizeControlCreatedEvent e);
}
