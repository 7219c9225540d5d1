namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowActivate event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowActivateEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowActivateEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
