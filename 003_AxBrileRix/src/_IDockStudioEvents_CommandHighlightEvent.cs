namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandHighlight event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandHighlightEvent
    {
        public BrileRix.Command command;

        public BrileRix.CommandHighlightStateConstants highlightState;

        public _IDockStudioEvents_CommandHighlightEvent(BrileRix.Command command, BrileRix.CommandHighlightStateConstants highlightState)
        {
            this.command = command;
            this.highlightState = highlightState;
        }
    }
}
