namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowShow event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowShowEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_DocumentWindowShowEvent(BrileRix.DocumentWindow documentWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
        }
    }
}
