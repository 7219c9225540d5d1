namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowContextClickEvent
    {
        public BrileRix.DockWindow dockWindow;

        public BrileRix.DockWindowHitTestConstants hit;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DockWindowContextClickEvent(BrileRix.DockWindow dockWindow, BrileRix.DockWindowHitTestConstants hit, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
