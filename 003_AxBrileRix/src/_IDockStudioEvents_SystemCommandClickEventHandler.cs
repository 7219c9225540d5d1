/*
 * Handler type for SystemCommandClick: takes a sender and a
 * _IDockStudioEvents_SystemCommandClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_SystemCommandClickEventHandler(object sender, _IDockStudioEvents_SystemCommandClickEvent e);
}
