/*
 * Handler type for CustomizeControlDeleted: takes a sender and a
 * _IDockStudioEvents_CustomizeControlDeletedEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeControlDeletedEventHandler(object sender, _IDockStudioEvents_CustomizeControlDeletedEvent e);
}
