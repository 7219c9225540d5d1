namespace AxBrileRix
{
    /// <summary>
    /// Handler type for the DocumentWindowDeactivate event raised by the docking suite.
    /// </summary>
    public delegate void _IDockStudioEvents_DocumentWindowDeactivateEventHandler(object sender, _IDockStudioEvents_DocumentWindowDeactivateEvent e);
}
