namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the ContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_ContextClickEvent
    {
        public BrileRix.DockStudioHitTestConstants hit;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_ContextClickEvent(BrileRix.DockStudioHitTestConstants hit, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
