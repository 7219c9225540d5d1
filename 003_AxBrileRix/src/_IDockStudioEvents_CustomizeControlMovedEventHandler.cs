/*
 * Handler type for CustomizeControlMoved: takes a sender and a
 * _IDockStudioEvents_CustomizeControlMovedEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeControlMovedEventHandler(object sender, _IDockStudioEvents_CustomizeControlMovedEvent e);
}
