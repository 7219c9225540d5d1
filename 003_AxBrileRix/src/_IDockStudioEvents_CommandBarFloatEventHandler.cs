/*
 * Handler type for CommandBarFloat: takes a sender and a _IDockStudioEvents_CommandBarFloatEvent.
 */
namespace AxBrileRix
{
    public delegate void _IDockStudioEvents_CommandBarFloatEventHandler(object sender, _IDockStudioEvents_CommandBarFloatEvent e);
}
