namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowShowing event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowShowingEvent
    {
        public BrileRix.DockWindow dockWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DockWindowShowingEvent(BrileRix.DockWindow dockWindow, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
