/*
 * Handler type for CustomizeModeEnter: takes a sender and a
 * _IDockStudioEvents_CustomizeModeEnterEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CustomizeModeEnterEventHandler(object sender, _IDockStudioEvents_CustomizeModeEnterEvent e);
}
