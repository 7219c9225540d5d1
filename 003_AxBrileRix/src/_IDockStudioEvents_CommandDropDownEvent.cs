namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandDropDown event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandDropDownEvent
    {
        public BrileRix.Command command;

        public _IDockStudioEvents_CommandDropDownEvent(BrileRix.Command command)
        {
            this.command = command;
        }
    }
}
