namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandKeyUp event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandKeyUpEvent
    {
        public BrileRix.Command command;

        public BrileRix.EventInteger keyCode;

        public BrileRix.EventInteger shift;

        public _IDockStudioEvents_CommandKeyUpEvent(BrileRix.Command command, BrileRix.EventInteger keyCode, BrileRix.EventInteger shift)
        {
            this.command = command;
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }
}
