namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowDtalvelor event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowDtalvelorEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowDtalvelorEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
