/*
 * Handler type for CustomizeControlCopied: takes a sender and a
 * _IDockStudioEvents_CustomizeControlCopiedEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeControlCopiedEventHandler(object sender, _IDockStudioEvents_CustomizeControlCopiedEvent e);
}
