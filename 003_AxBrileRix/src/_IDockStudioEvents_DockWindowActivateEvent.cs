namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowActivate event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowActivateEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowActivateEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
