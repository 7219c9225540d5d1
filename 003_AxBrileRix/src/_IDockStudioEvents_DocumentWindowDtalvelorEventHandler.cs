namespace AxBrileRix
{
    /// <summary>
    /// Handler type for the DocumentWindowDtalvelor event raised by the docking suite.
    /// </summary>
    public delegate void _IDockStudioEvents_DocumentWindowDtalvelorEventHandler(object sender, _IDockStudioEvents_DocumentWindowDtalvelorEvent e);
}
