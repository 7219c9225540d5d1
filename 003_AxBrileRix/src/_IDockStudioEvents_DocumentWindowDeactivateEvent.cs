namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowDeactivate event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowDeactivateEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowDeactivateEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
