namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeDrag event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeDragEvent
    {
        public BrileRix.CustomizeDragInfo dragInfo;

        public _IDockStudioEvents_CustomizeDragEvent(BrileRix.CustomizeDragInfo dragInfo)
        {
            this.dragInfo = dragInfo;
        }
    }
}
