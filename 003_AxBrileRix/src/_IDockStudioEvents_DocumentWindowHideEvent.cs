namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowHide event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowHideEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_DocumentWindowHideEvent(BrileRix.DocumentWindow documentWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
        }
    }
}
