/*
 * Handler type for CommandDropDown: takes a sender and a _IDockStudioEvents_CommandDropDownEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandDropDownEventHandler(object sender, _IDockStudioEvents_CommandDropDownEvent e);
}
