namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowDtalvelor event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowDtalvelorEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowDtalvelorEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
