/*
 * Handler type for ContextClick: takes a sender and a _IDockStudioEvents_ContextClickEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_ContextClickEventHandler(object sender, _IDockStudioEvents_ContextClickEvent e);
}
