namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandShowPopup event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandShowPopupEvent
    {
        public BrileRix.Command command;

        public _IDockStudioEvents_CommandShowPopupEvent(BrileRix.Command command)
        {
            this.command = command;
        }
    }
}
