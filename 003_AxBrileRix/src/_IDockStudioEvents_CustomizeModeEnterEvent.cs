namespace AxBrileRix
{
    /// <summary>
    /// Arguments of the CustomizeModeEnter event: the values the docking suite passed with it.
    /// </summary>
    public class _IDockStudioEvents_CustomizeModeEnterEvent
    {
        public BrileRix.EventBoolean cancelDefault;

        public _IDockStudioEvents_CustomizeModeEnterEvent(BrileRix.EventBoolean cancelDefault)
        {
            this.cancelDefault = cancelDefault;
        }
    }
}
