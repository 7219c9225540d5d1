namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the SystemCommandClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_SystemCommandClickEvent
    {
        public BrileRix.Command command;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_SystemCommandClickEvent(BrileRix.Command command, BrileRix.EventBoolean cancelDefault)
        {
            this.command = command;
            this.cancelDefault = cancelDefault;
        }
    }
}
