/*
 * Handler type for CommandHidePopup: takes a sender and a
 * _IDockStudioEvents_CommandHidePopupEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandHidePopupEventHandler(object sender, _IDockStudioEvents_CommandHidePopupEvent e);
}
