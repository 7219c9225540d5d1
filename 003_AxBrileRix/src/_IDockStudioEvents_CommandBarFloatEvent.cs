namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarFloat event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarFloatEvent
    {
        public BrileRix.CommandBar commandBar;

        public _IDockStudioEvents_CommandBarFloatEvent(BrileRix.CommandBar commandBar)
        {
            this.commandBar = commandBar;
        }
    }
}
