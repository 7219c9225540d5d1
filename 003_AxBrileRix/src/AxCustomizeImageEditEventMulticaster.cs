/*
 * Forwards each Change callback from the event interface to the owning wrapper's RaiseOnChange,
 * with the wrapper as sender.
 */
using System;

namespace AxBrileRix
{
    public class AxCustomizeImageEditEventMulticaster : BrileRix._ICustomizeImageEditEvents
    {

        private AxCustomizeImageEdit parent;

        public AxCustomizeImageEditEventMulticaster(AxCustomizeImageEdit parent)
        {
            this.parent = parent;
        }
        public virtual void Change()
        {
            // Change carries no arguments, so subscribers get empty EventArgs.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnChange(parent, e);
        }
    }
}
