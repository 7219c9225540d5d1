namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowHide event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowHideEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_PopupWindowHideEvent(BrileRix.PopupWindow popupWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
        }
    }
}
