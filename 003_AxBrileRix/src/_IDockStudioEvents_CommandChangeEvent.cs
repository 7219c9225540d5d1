namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandChange event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandChangeEvent
    {
        public BrileRix.Command command;

        public BrileRix.EventString text;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CommandChangeEvent(BrileRix.Command command, BrileRix.EventString text, BrileRix.EventBoolean cancelDefault)
        {
            this.command = command;
            this.text = text;
            this.cancelDefault = cancelDefault;
        }
    }
}
