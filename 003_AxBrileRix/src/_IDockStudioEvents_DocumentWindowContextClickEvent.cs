namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowContextClickEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public BrileRix.DocumentWindowHitTestConstants hit;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_DocumentWindowContextClickEvent(BrileRix.DocumentWindow documentWindow, BrileRix.DocumentWindowHitTestConstants hit, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.documentWindow = documentWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
