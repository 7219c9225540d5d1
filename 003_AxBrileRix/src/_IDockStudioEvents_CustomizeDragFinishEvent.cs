namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeDragFinish event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragFinishEvent
    {
        public BrileRix.CustomizeDragInfo dragInfo;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CustomizeDragFinishEvent(BrileRix.CustomizeDragInfo dragInfo, BrileRix.EventBoolean cancelDefault)
        {
            this.dragInfo = dragInfo;
            this.cancelDefault = cancelDefault;
        }
    }
}
