namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeDragStart event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragStartEvent
    {
        public BrileRix.CustomizeDragInfo dragInfo;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CustomizeDragStartEvent(BrileRix.CustomizeDragInfo dragInfo, BrileRix.EventBoolean cancelDefault)
        {
            this.dragInfo = dragInfo;
            this.cancelDefault = cancelDefault;
        }
    }
}
