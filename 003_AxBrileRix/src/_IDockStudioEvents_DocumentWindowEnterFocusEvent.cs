namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowEnterFocus event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowEnterFocusEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowEnterFocusEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
