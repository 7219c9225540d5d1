namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandBarContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandBarContextClickEvent
    {
        public BrileRix.CommandBar commandBar;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CommandBarContextClickEvent(BrileRix.CommandBar commandBar, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.commandBar = commandBar;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
