namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeControlCreated event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlCreatedEvent
    {
        public BrileRix.CommandBarControl control;

        public _IDockStudioEvents_CustomizeControlCreatedEvent(BrileRix.CommandBarControl control)
        {
            this.control = control;
        }
    }
}
