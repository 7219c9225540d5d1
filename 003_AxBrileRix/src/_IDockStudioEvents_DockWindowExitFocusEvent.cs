namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowExitFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowExitFocusEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowExitFocusEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
