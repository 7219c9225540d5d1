namespace AxBrileRix
{
    /// <summary>
    /// Handler type for the DockWindowDtalvelor event raised by the docking suite.
    /// </summary>
    public delegate void _IDockStudioEvents_DockWindowDtalvelorEventHandler(object sender, _IDockStudioEvents_DockWindowDtalvelorEvent e);
}
