/*
 * Wraps an ActiveX control as a Windows Forms control, passing each property get or set and each
 * method call straight to the COM interface held in ocx. The control is created from the CLSID
 * given to the base constructor. AxHost drives the setup: AttachInterfaces fetches the interface,
 * CreateSink connects an event sink to it, and DetachSink disconnects it again. Until ocx is set,
 * every member throws InvalidActiveXStateException naming itself and saying whether it was a get,
 * a set or a call. RaiseOnChange is the one place that fires Change.
 */
namespace AxBrileRix
{
    using System;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// The CLSID here matches the string passed to the base constructor. DefaultEvent makes Change
    /// the event the designer wires by default.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{c5c86adb-c8e3-42af-b035-45b13e71d1aa}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    [System.ComponentModel.DefaultEventAttribute("Change")]
    public class AxCustomizeImageEdit : System.Windows.Forms.AxHost
    {
        
        /// <summary>
        /// Interface to the live COM object. It stays null until AttachInterfaces succeeds, and
        /// every wrapper member checks it before use.
        /// </summary>
        private BrileRix.ICustomizeImageEdit ocx;

        /// <summary>
        /// Sink object registered with the control's connection point in CreateSink; it is built
        /// with a reference to this wrapper.
        /// </summary>
        private AxCustomizeImageEditEventMulticaster eventMulticaster;

        /// <summary>
        /// Handle for the connection made in CreateSink, which DetachSink uses to disconnect. It
        /// stays null if CreateSink failed.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// Backing delegate for Change, built up by the event accessors; null while nobody is
        /// subscribed.
        /// </summary>
        private System.EventHandler changeEvent;
        
        /// <summary>
        /// The CLSID string passed to AxHost selects which COM class is created for this wrapper.
        /// </summary>
        public AxCustomizeImageEdit() : 
                base("c5c86adb-c8e3-42af-b035-45b13e71d1aa")
        {
            // Routes the designer's About box request to About, which forwards it to the ActiveX
            // control.
            this.SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(this.About));
        }
        
        /// <summary>
        /// Hidden from the property grid and from designer serialization, so it is never written
        /// into InitializeComponent; get and set both go straight to the COM object.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        [Browsable(false)]
        public virtual BrileRix.ICommandBarControl_v1_0 Control_v1_0
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control_v1_0" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.Control_v1_0;
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control_v1_0" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                this.ocx.Control_v1_0 = value;
            }
        }
        
        [Browsable(false)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual System.Drawing.Image Picture
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Picture" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                // Converts the COM picture object into a System.Drawing.Image for callers.
                return System.Windows.Forms.AxHost.GetPictureFromIPicture(this.ocx.Picture);
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Picture" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                // Goes the other way: the Image is converted to an OLE picture and cast to
                // IPictureDisp, the type the COM property takes.
                this.ocx.Picture = ((stdole.IPictureDisp)(System.Windows.Forms.AxHost.GetIPictureFromPicture(value)));
            }
        }
        
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IPictureDisp")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [DispId(3)]
        public virtual System.Drawing.Image Mask
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Mask" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                // Same conversion as Picture, applied to the control's Mask.
                return System.Windows.Forms.AxHost.GetPictureFromIPicture(this.ocx.Mask);
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Mask" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                this.ocx.Mask = ((stdole.IPictureDisp)(System.Windows.Forms.AxHost.GetIPictureFromPicture(value)));
            }
        }
        
        [DispId(4)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Color Color
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                // OLE colors are 0x00BBGGRR values, so an OLE value of 0x000000FF comes back as
                // red.
                return System.Windows.Forms.AxHost.GetColorFromOleColor(this.ocx.Color);
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                // Converted back to an OLE color, the unsigned value the COM side expects;
                // Color.Red becomes 0x000000FF.
                this.ocx.Color = System.Windows.Forms.AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Unlike the picture properties this one stays browsable in the property grid, but the
        /// designer still does not serialize it.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual bool ShowGrid
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowGrid" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.ShowGrid;
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowGrid" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                this.ocx.ShowGrid = value;
            }
        }
        
        /// <summary>
        /// The four CanShift properties are read-only, with no setter, and report whatever the COM
        /// control answers at the time of the call.
        /// </summary>
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(11)]
        public virtual bool CanShiftLeft
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftLeft" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.CanShiftLeft;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(12)]
        public virtual bool CanShiftUp
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftUp" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.CanShiftUp;
            }
        }
        
        [DispId(13)]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool CanShiftRight
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftRight" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.CanShiftRight;
            }
        }
        
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(14)]
        public virtual bool CanShiftDown
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CanShiftDown" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.CanShiftDown;
            }
        }
        
        /// <summary>
        /// Read-only and hidden from the property grid; the value comes from the COM control on
        /// every read.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [DispId(15)]
        public virtual bool Changed
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Changed" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.Changed;
            }
        }
        
        /// <summary>
        /// Pass-through like Control_v1_0, but typed as the CommandBarControl class rather than the
        /// versioned interface.
        /// </summary>
        [DispId(18)]
        [Browsable(false)]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual BrileRix.CommandBarControl Control
        {
            get
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                return this.ocx.Control;
            }
            set
            {
                if ((ocx == null))
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Control" +
                            "", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                this.ocx.Control = value;
            }
        }
        /// <summary>
        /// The accessors are synchronized on this instance, so concurrent adds and removes cannot
        /// lose each other's handler.
        /// </summary>
        public event System.EventHandler   Change {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Combining with a null field returns just the new handler, so the first
                // subscription needs no special case.
                changeEvent = (System.EventHandler)System.Delegate.Combine(changeEvent, value);
            }
            
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                // Removing a handler that was never added leaves the list unchanged, and removing
                // the last one sets the field back to null.
                changeEvent = (System.EventHandler)System.Delegate.Remove(changeEvent, value);
            }
        }
        
        /// <summary>
        /// Also reached through the designer's About box via the delegate set in the constructor.
        /// </summary>
        public virtual void About()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("About", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.About();
        }
        
        /// <summary>
        /// Forwards to the COM control; any state it keeps between ApplyChanges and DiscardChanges
        /// lives there, not in this wrapper.
        /// </summary>
        public virtual void DiscardChanges()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DiscardChanges", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.DiscardChanges();
        }
        
        public virtual void ApplyChanges()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ApplyChanges", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.ApplyChanges();
        }
        
        /// <summary>
        /// The wrapper does no check of its own before shifting; CanShiftDown is read separately
        /// and is not consulted here.
        /// </summary>
        public virtual void ShiftDown()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftDown", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.ShiftDown();
        }
        
        public virtual void ShiftRight()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftRight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.ShiftRight();
        }
        
        public virtual void ShiftUp()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftUp", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.ShiftUp();
        }
        
        public virtual void ShiftLeft()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShiftLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.ShiftLeft();
        }
        
        public virtual void Clear()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.Clear();
        }
        
        /// <summary>
        /// Called CtlRefresh to keep it apart from the inherited Control.Refresh, which repaints
        /// the host window. This one calls the ActiveX control's own Refresh method.
        /// </summary>
        public virtual void CtlRefresh()
        {
            if ((ocx == null))
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlRefresh", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            this.ocx.Refresh();
        }
        
        /// <summary>
        /// Needs ocx to be set already, because it passes ocx as the connection source. Any failure
        /// while building or connecting the sink is swallowed, which leaves cookie null and Change
        /// never raised from the control.
        /// </summary>
        protected override void CreateSink()
        {
            // Create the sink and register it with the ActiveX control
            try
            {
                eventMulticaster = new AxCustomizeImageEditEventMulticaster(this);
                // ConnectionPointCookie looks up the connection point for
                // _ICustomizeImageEditEvents on the control and advises the multicaster on it.
                cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, eventMulticaster, typeof(BrileRix._ICustomizeImageEditEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        protected override void DetachSink()
        {
            // Detach the event sink
            try
            {
                // If no connection was ever made, cookie is null and the resulting exception is
                // caught here, so DetachSink never throws.
                cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        protected override void AttachInterfaces()
        {
            // Attach this control to the ActiveX control's logical view
            try
            {
                // GetOcx returns the underlying COM object. If it does not implement
                // ICustomizeImageEdit the cast throws, the catch leaves ocx null, and every member
                // then throws InvalidActiveXStateException.
                this.ocx = ((BrileRix.ICustomizeImageEdit)(this.GetOcx()));
                return;
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Raises Change with whatever sender and arguments the caller supplies; with no
        /// subscribers it does nothing.
        /// </summary>
        internal void RaiseOnChange(object sender, System.EventArgs e)
        {
            // The null check is needed because invoking a null delegate would throw
            // NullReferenceException.
            if ((this.changeEvent != null))
            {
                this.changeEvent(sender, e);
            }
        }
    }
}
