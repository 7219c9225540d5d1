namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeControlMoved event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlMovedEvent
    {
        public BrileRix.CommandBar originalCommandBar;

        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CustomizeControlMovedEvent(BrileRix.CommandBar originalCommandBar, BrileRix.CommandBarControl control)
        {
            this.originalCommandBar = originalCommandBar;
            this.control = control;
        }
    }
}
