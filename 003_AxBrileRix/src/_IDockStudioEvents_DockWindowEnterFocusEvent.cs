namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DockWindowEnterFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DockWindowEnterFocusEvent
    {
        public BrileRix.DockWindow dockWindow;

        public _IDockStudioEvents_DockWindowEnterFocusEvent(BrileRix.DockWindow dockWindow)
        {
            this.dockWindow = dockWindow;
        }
    }
}
