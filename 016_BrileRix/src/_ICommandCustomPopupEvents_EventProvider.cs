/*
 * Bridges .NET event subscriptions to a COM connection point, so handlers for the HidePopup,
 * Highlight, ShowPopup, ContextClick and Click events are called back by a COM source object. The
 * constructor keeps the source as a connection point container. The first add_ call lazily runs
 * Init to find the connection point and create the sink list. Each add_ call creates its own sink
 * helper and advises it on the connection point, and each remove_ call unadvises the matching
 * sink. Removing the last sink releases the connection point, so a later add_ starts over through
 * Init. Every add and remove runs under a lock on this instance.
 */
namespace BrileRix
{
    internal sealed partial class _ICommandCustomPopupEvents_EventProvider : BrileRix._ICommandCustomPopupEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never cleared, so Init can find the connection point
        /// again after it has been released.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per subscribed handler in subscription order. It is null until
        /// Init runs and null again after the last sink is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no sink is advised; add_ methods test it to decide whether Init must run
        /// first.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Must run under the caller's lock. It replaces both the connection point and the sink
        /// list, so calling it while sinks are live would lose their cookies.
        /// </summary>
        void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
            System.Guid IID_ICommandCustomPopupEvents = new System.Guid(0x54a706d5, 0x62b6, 0x4776, 0xa1, 0xef, 0x5e, 0x58, 0xf0 ,0xcf, 0xa8, 0xaa);
            // Looks up the connection point for the events interface identified by the GUID above.
            // The result comes back in tmp before being stored in the field.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref IID_ICommandCustomPopupEvents, out tmp);
            this.m_ConnectionPoint = tmp;

            // A fresh list is needed here because the last remove_ sets the field to null.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adds one subscriber. Adding the same handler twice creates two sinks and two advise
        /// connections, so the handler runs twice per event until it is removed twice.
        /// </summary>
        public void add_HidePopup(BrileRix._ICommandCustomPopupEvents_HidePopupEventHandler handler)
        {
             // Serializes this method with all other add_ and remove_ methods, which share the
             // connection point and the sink list.
             lock(this)
             {
                if (this.m_ConnectionPoint == null)
                    this.Init();

                // Each handler gets its own sink, and only one delegate field is set on it. Sinks
                // made for other events keep this field null.
                BrileRix._ICommandCustomPopupEvents_SinkHelper newSink = new BrileRix._ICommandCustomPopupEvents_SinkHelper();
                int cookie = 0;
                // Registers the sink with the COM source. The cookie returned identifies this
                // connection and is the only key Unadvise accepts later.
                this.m_ConnectionPoint.Advise(newSink, out cookie);
                newSink.m_dwCookie = cookie;
                newSink.m_HidePopupDelegate = handler;
                // The sink is listed only after Advise returns, so if Advise throws, the list
                // holds no sink without a cookie.
                this.m_aEventSinkHelpers.Add(newSink);
            }
        }
         
        /// <summary>
        /// Removes the first sink whose HidePopup delegate equals the handler. A handler that was
        /// never added, or a call when nothing is subscribed, does nothing.
        /// </summary>
        public void remove_HidePopup(BrileRix._ICommandCustomPopupEvents_HidePopupEventHandler handler)
        {
            lock(this)
            {
                // When the list is null, count is 0 and the loop is skipped, so a remove before
                // any add, or after the last remove, is harmless.
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    BrileRix._ICommandCustomPopupEvents_SinkHelper sinkHelper = (BrileRix._ICommandCustomPopupEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                    // The null check skips sinks that were created for other events. Equals
                    // compares delegates by target and method, so an equivalent new delegate
                    // instance also matches.
                    if ((sinkHelper.m_HidePopupDelegate != null) && sinkHelper.m_HidePopupDelegate.Equals(handler))
                    {
                        // Removing while the loop runs on the cached count is sound only because
                        // the break below ends the loop right after this removal.
                        this.m_aEventSinkHelpers.RemoveAt(index);
                        // Uses the cookie saved in add_ to end this sink's COM connection.
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        // count was taken before RemoveAt, so 1 means the sink just removed was
                        // the only one left in the list.
                        if (count == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // Resetting both fields makes the next add_ call run Init again.
                            this.m_aEventSinkHelpers = null;
                        }
                        // Only the first match is removed. Any duplicate stays subscribed.
                        break;
                    }
                } 
            }
        }

        /// <summary>
        /// Works like add_HidePopup, but stores the handler in the sink's Highlight delegate.
        /// </summary>
        public void add_Highlight(BrileRix._ICommandCustomPopupEvents_HighlightEventHandler handler)
        {
            lock(this)
            {
                if (this.m_ConnectionPoint == null)
                     this.Init();

                BrileRix._ICommandCustomPopupEvents_SinkHelper newSink = new BrileRix._ICommandCustomPopupEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(newSink, out cookie);
                newSink.m_dwCookie = cookie;
                newSink.m_HighlightDelegate = handler;
                this.m_aEventSinkHelpers.Add(newSink);
            }
        }
         
        /// <summary>
        /// Works like remove_HidePopup, but matches on the sink's Highlight delegate.
        /// </summary>
        public void remove_Highlight(BrileRix._ICommandCustomPopupEvents_HighlightEventHandler handler)
        {
            lock(this)
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                     BrileRix._ICommandCustomPopupEvents_SinkHelper sinkHelper = (BrileRix._ICommandCustomPopupEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_HighlightDelegate != null) && sinkHelper.m_HighlightDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(index);
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                } 
            }
         }

        /// <summary>
        /// Works like add_HidePopup, but stores the handler in the sink's ShowPopup delegate.
        /// </summary>
        public void add_ShowPopup(BrileRix._ICommandCustomPopupEvents_ShowPopupEventHandler handler)
        {
            lock(this)
            {
                if (this.m_ConnectionPoint == null)
                     this.Init();

                BrileRix._ICommandCustomPopupEvents_SinkHelper newSink = new BrileRix._ICommandCustomPopupEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(newSink, out cookie);
                newSink.m_dwCookie = cookie;
                newSink.m_ShowPopupDelegate = handler;
                this.m_aEventSinkHelpers.Add(newSink);
            }
        }
         
        /// <summary>
        /// Works like remove_HidePopup, but matches on the sink's ShowPopup delegate.
        /// </summary>
        public void remove_ShowPopup(BrileRix._ICommandCustomPopupEvents_ShowPopupEventHandler handler)
        {
            lock(this)
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    BrileRix._ICommandCustomPopupEvents_SinkHelper sinkHelper = (BrileRix._ICommandCustomPopupEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_ShowPopupDelegate != null) && sinkHelper.m_ShowPopupDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(index);
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                } 
            }
        }

        /// <summary>
        /// Works like add_HidePopup, but stores the handler in the sink's ContextClick delegate.
        /// </summary>
        public void add_ContextClick(BrileRix._ICommandCustomPopupEvents_ContextClickEventHandler handler)
        {
            lock(this)
            {
                if (this.m_ConnectionPoint == null)
                     this.Init();

                BrileRix._ICommandCustomPopupEvents_SinkHelper newSink = new BrileRix._ICommandCustomPopupEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(newSink, out cookie);
                newSink.m_dwCookie = cookie;
                newSink.m_ContextClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(newSink);
            }
        }
         
        /// <summary>
        /// Works like remove_HidePopup, but matches on the sink's ContextClick delegate.
        /// </summary>
        public void remove_ContextClick(BrileRix._ICommandCustomPopupEvents_ContextClickEventHandler handler)
        {
            lock(this)
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    BrileRix._ICommandCustomPopupEvents_SinkHelper sinkHelper = (BrileRix._ICommandCustomPopupEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_ContextClickDelegate != null) && sinkHelper.m_ContextClickDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(index);
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                } 
            }
        }

        /// <summary>
        /// Works like add_HidePopup, but stores the handler in the sink's Click delegate.
        /// </summary>
        public void add_Click(BrileRix._ICommandCustomPopupEvents_ClickEventHandler handler)
        {   
             lock(this)
             {
                if (this.m_ConnectionPoint == null)
                     this.Init();

                BrileRix._ICommandCustomPopupEvents_SinkHelper newSink = new BrileRix._ICommandCustomPopupEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(newSink, out cookie);
                newSink.m_dwCookie = cookie;
                newSink.m_ClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(newSink);
            }
        }
         
        /// <summary>
        /// Works like remove_HidePopup, but matches on the sink's Click delegate.
        /// </summary>
        public void remove_Click(BrileRix._ICommandCustomPopupEvents_ClickEventHandler handler)
        {
            lock(this)
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    BrileRix._ICommandCustomPopupEvents_SinkHelper sinkHelper = (BrileRix._ICommandCustomPopupEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                    if ((sinkHelper.m_ClickDelegate != null) && sinkHelper.m_ClickDelegate.Equals(handler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(index);
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                        if (count == 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                } 
            }
         }

        public _ICommandCustomPopupEvents_EventProvider(object container)
        {
            // The cast throws InvalidCastException when the object is not a connection point
            // container. Nothing else is set up until the first add_ call.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Gets object's Finalize method by reflection and invokes it on this instance.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Stops the garbage collector from running finalization for this object again later.
            System.GC.SuppressFinalize(this);
        }
    }
}
