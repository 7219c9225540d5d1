/*
 * Handler type for CustomizeDrag: takes a sender and a _IDockStudioEvents_CustomizeDragEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeDragEventHandler(object sender, _IDockStudioEvents_CustomizeDragEvent e);
}
