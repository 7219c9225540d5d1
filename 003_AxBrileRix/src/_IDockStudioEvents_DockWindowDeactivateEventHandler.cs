namespace AxBrileRix
{
    /// <summary>
    /// Handler type for the DockWindowDeactivate event raised by the docking suite.
    /// </summary>
    public delegate void _IDockStudioEvents_DockWindowDeactivateEventHandler(object sender, _IDockStudioEvents_DockWindowDeactivateEvent e);
}
