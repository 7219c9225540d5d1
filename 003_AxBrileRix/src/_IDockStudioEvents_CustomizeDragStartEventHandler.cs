/*
 * Handler type for CustomizeDragStart: takes a sender and a
 * _IDockStudioEvents_CustomizeDragStartEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeDragStartEventHandler(object sender, _IDockStudioEvents_CustomizeDragStartEvent e);
}
