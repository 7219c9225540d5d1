namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarDock event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarDockEvent
    {
        public BrileRix.CommandBar commandBar;

        public _IDockStudioEvents_CommandBarDockEvent(BrileRix.CommandBar commandBar)
        {
            this.commandBar = commandBar;
        }
    }
}
