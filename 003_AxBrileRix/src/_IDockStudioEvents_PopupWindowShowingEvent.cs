namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowShowing event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowShowingEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public BrileRix.VisibleStateChangedConstants reason;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_PopupWindowShowingEvent(BrileRix.PopupWindow popupWindow, BrileRix.VisibleStateChangedConstants reason, BrileRix.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.reason = reason;
            this.cancelDefault = cancelDefault;
        }
    }
}
