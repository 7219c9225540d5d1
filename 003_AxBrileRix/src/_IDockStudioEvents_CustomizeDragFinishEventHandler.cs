/*
 * Handler type for CustomizeDragFinish: takes a sender and a
 * _IDockStudioEvents_CustomizeDragFinishEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeDragFinishEventHandler(object sender, _IDockStudioEvents_CustomizeDragFinishEvent e);
}
