namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowShow event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowShowEvent
    {
        public BrileRix.DockWindow dockWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_DockWindowShowEvent(BrileRix.DockWindow dockWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.dockWindow = dockWindow;
            this.reason = reason;
        }
    }
}
