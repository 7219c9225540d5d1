namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowFloat event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowFloatEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowFloatEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
