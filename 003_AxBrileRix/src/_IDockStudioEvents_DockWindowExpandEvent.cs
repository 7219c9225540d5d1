namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowExpand event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowExpandEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowExpandEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
