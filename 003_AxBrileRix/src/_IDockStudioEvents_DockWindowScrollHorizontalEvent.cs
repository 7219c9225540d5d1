namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowScrollHorizontal event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowScrollHorizontalEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowScrollHorizontalEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
