/*
 * Handler type for CommandHighlight: takes a sender and a
 * _IDockStudioEvents_CommandHighlightEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandHighlightEventHandler(object sender, _IDockStudioEvents_CommandHighlightEvent e);
}
