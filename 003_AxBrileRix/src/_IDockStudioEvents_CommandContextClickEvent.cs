namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandContextClickEvent
    {
        public BrileRix.Command command;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CommandContextClickEvent(BrileRix.Command command, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.command = command;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
