namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowExitFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowExitFocusEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowExitFocusEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
