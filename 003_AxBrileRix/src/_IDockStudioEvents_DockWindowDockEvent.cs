namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowDock event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowDockEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowDockEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
