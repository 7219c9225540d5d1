namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the DocumentWindowResize event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_DocumentWindowResizeEvent
    {
        public BrileRix.DocumentWindow documentWindow;

        public _IDockStudioEvents_DocumentWindowResizeEvent(BrileRix.DocumentWindow documentWindow)
        {
            this.documentWindow = documentWindow;
        }
    }
}
