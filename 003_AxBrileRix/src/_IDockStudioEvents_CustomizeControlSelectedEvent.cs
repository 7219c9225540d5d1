namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeControlSelected event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlSelectedEvent
    {
        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CustomizeControlSelectedEvent(BrileRix.CommandBarControl control)
        {
            this.control = control;
        }
    }
}
