namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandKeyPress event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandKeyPressEvent
    {
        public BrileRix.Command command;

        public BrileRix.EventInteger keyAscii;

        public _IDockStudioEvents_CommandKeyPressEvent(BrileRix.Command command, BrileRix.EventInteger keyAscii)
        {
            this.command = command;
            this.keyAscii = keyAscii;
        }
    }
}
