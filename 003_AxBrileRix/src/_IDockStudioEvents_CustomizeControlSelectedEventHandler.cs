/*
 * Handler type for CustomizeControlSelected: takes a sender and a
 * _IDockStudioEvents_CustomizeControlSelectedEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeControlSelectedEventHandler(object sender, _IDockStudioEvents_CustomizeControlSelectedEvent e);
}
