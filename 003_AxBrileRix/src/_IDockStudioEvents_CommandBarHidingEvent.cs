namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarHiding event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarHidingEvent
    {
        public BrileRix.CommandBar commandBar;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CommandBarHidingEvent(BrileRix.CommandBar commandBar, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
