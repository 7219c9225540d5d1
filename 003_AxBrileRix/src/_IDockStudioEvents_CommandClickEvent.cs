namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandClickEvent
    {
        public BrileRix.Command command;

        public _IDockStudioEvents_CommandClickEvent(BrileRix.Command command)
        {
            this.command = command;
        }
    }
}
