namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowHiding event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowHidingEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DocumentWindowHidingEvent(BrileRix.DocumentWindow documentWindow, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
