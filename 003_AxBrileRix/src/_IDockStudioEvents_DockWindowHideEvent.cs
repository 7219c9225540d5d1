namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowHide event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowHideEvent
    {
        public BrileRix.DockWindow dockWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_DockWindowHideEvent(BrileRix.DockWindow dockWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
        }
    }
}
