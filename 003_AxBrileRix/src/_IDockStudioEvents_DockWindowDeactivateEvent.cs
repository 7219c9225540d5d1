namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowDeactivate event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowDeactivateEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowDeactivateEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
