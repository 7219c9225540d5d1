namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarShow event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarShowEvent
    {
        public BrileRix.CommandBar commandBar;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_CommandBarShowEvent(BrileRix.CommandBar commandBar, BrileRix.VisibleStateChangedConstants reason)
        {
            this.commandBar = commandBar;
            this.reason = reason;
        }
    }
}
