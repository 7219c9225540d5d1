namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the PopupWindowResize event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_PopupWindowResizeEvent
    {
        public BrileRix.PopupWindow popupWindow;

        public _IDockStudioEvents_PopupWindowResizeEvent(BrileRix.PopupWindow popupWindow)
        {
            this.popupWindow = popupWindow;
        }
    }
}
