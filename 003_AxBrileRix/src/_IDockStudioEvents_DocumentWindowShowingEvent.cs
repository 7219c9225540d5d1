namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowShowing event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowShowingEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DocumentWindowShowingEvent(BrileRix.DocumentWindow documentWindow, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
