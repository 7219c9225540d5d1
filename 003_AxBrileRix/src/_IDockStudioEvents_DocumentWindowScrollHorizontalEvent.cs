namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowScrollHorizontal event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowScrollHorizontalEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowScrollHorizontalEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
