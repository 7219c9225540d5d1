namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeControlCopied event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeControlCopiedEvent
    {
        public BrileRix.CommandBarControl sourceControl;

        public BrileRix.CommandBarControl newControl;

        public _IDockStudioEvents_CustomizeControlCopiedEvent(BrileRix.CommandBarControl sourceControl, BrileRix.CommandBarControl newControl)
        {
            this.sourceControl = sourceControl;
            this.newControl = newControl;
        }
    }
}
