namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowContextClick event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowContextClickEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public BrileRix.PopupWindowHitTestConstants hit;

        public BrileRix.ContextTypeConstants contextType;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_PopupWindowContextClickEvent(BrileRix.PopupWindow popupWindow, BrileRix.PopupWindowHitTestConstants hit, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancelDefault)
        {
            this.popupWindow = popupWindow;
            this.hit = hit;
            this.contextType = contextType;
            this.cancelDefault = cancelDefault;
        }
    }
}
