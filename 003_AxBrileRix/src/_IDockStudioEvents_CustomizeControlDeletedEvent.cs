namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeControlDeleted event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlDeletedEvent
    {
        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CustomizeControlDeletedEvent(BrileRix.CommandBarControl control)
        {
            this.control = control;
        }
    }
}
