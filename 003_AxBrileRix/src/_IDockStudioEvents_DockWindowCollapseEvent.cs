namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowCollapse event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowCollapseEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowCollapseEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
