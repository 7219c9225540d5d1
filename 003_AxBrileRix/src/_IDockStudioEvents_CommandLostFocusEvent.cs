namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandLostFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandLostFocusEvent
    {
        public BrileRix.Command command;

        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CommandLostFocusEvent(BrileRix.Command command, BrileRix.CommandBarControl control)
        {
            this.command = command;
            this.control = control;
        }
    }
}
