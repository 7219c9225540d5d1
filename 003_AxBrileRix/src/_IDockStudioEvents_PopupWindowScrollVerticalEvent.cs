namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowScrollVertical event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowScrollVerticalEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public _IDockStudioEvents_PopupWindowScrollVerticalEvent(BrileRix.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
}
