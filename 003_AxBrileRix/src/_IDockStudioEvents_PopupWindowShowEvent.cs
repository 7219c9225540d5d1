namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowShow event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowShowEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public _IDockStudioEvents_PopupWindowShowEvent(BrileRix.PopupWindow popupWindow, BrileRix.VisibleStateChangedConstants reason)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
        }
    }
}
