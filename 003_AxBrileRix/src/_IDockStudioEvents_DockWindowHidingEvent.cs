namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowHiding event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowHidingEvent
    {
        public BrileRix.DockWindow dockWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DockWindowHidingEvent(BrileRix.DockWindow dockWindow, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
