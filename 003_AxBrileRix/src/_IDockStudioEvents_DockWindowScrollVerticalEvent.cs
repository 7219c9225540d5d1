namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowScrollVertical event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowScrollVerticalEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowScrollVerticalEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
