namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandGotFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandGotFocusEvent
    {
        public BrileRix.Command command;

        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CommandGotFocusEvent(BrileRix.Command command, BrileRix.CommandBarControl control)
        {
            this.command = command;
            this.control = control;
        }
    }
}
