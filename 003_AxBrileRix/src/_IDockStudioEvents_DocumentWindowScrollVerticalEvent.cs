namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowScrollVertical event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowScrollVerticalEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowScrollVerticalEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
