namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandHidePopup event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandHidePopupEvent
    {
        public BrileRix.Command command;

        public _IDockStudioEvents_CommandHidePopupEvent(BrileRix.Command command)
        {
            this.command = command;
        }
    }
}
