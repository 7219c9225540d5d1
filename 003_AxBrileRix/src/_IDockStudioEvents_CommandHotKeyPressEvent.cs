namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CommandHotKeyPress event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CommandHotKeyPressEvent
    {
        public BrileRix.Command command;

        public BrileRix.HotKey hotKey;

        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CommandHotKeyPressEvent(BrileRix.Command command, BrileRix.HotKey hotKey, BrileRix.EventBoolean cancelDefault)
        {
            this.command = command;
            this.hotKey = hotKey;
            this.cancelDefault = cancelDefault;
        }
    }
}
