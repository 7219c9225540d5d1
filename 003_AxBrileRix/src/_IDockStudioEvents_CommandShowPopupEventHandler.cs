/*
 * Handler type for CommandShowPopup: takes a sender and a
 * _IDockStudioEvents_CommandShowPopupEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandShowPopupEventHandler(object sender, _IDockStudioEvents_CommandShowPopupEvent e);
}
