namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowResize event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowResizeEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowResizeEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
