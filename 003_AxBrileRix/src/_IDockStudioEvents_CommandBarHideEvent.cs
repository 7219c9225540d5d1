namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarHide event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarHideEvent
    {
        public BrileRix.CommandBar commandBar;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_CommandBarHideEvent(BrileRix.CommandBar commandBar, BrileRix.VisibleStateChangedConstants reason)
        {
            this.commandBar = commandBar;
            this.reason = reason;
        }
    }
}
