namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowScrollHorizontal event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowScrollHorizontalEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public _IDockStudioEvents_PopupWindowScrollHorizontalEvent(BrileRix.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
}
