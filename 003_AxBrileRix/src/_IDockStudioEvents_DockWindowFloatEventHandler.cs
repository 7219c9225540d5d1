/*
 * Handler type for DockWindowFloat: takes a sender and a _IDockStudioEvents_DockWindowFloatEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_DockWindowFloatEventHandler(object sender, _IDockStudioEvents_DockWindowFloatEvent e);
}
