/*
 * Hosts an ActiveX control inside Windows Forms by deriving from AxHost and exposes its COM
 * interface, IDockStudio, through typed .NET properties, two methods and a set of .NET events.
 * AxHost's lifecycle sets the order of the overrides: AttachInterfaces fills the ocx field once
 * the COM object exists, CreateSink then registers an AxDockStudioEventMulticaster as sink for the
 * _IDockStudioEvents connection point, and DetachSink drops that subscription at teardown. Until
 * ocx is set, every property except Font and BackColor throws InvalidActiveXStateException, as do
 * About and AlignToParent; Font and BackColor fall back to the values stored on the base Control.
 * The internal RaiseOn methods pass a sender and an event object to the matching public event when
 * at least one handler is attached.
 */
namespace AxBrileRix {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using BrileRix;


    /// <summary>
    /// AxHost class for DockStudio.DockStudio
    /// </summary>
    [DesignTimeVisible(true)]
    [System.ComponentModel.DefaultEvent("DockWindowHiding")]
    [AxHost.ClsidAttribute("{9e4aa864-ff2d-4168-a2d5-908f0137d376}")]
    public class AxDockStudio : AxHost {
        
        /// <summary>
        /// The COM interface of the hosted control, assigned only in AttachInterfaces. It is null
        /// before that runs and stays null if the cast there fails, and that null state is what
        /// every guard in this class tests before touching the control.
        /// </summary>
        private IDockStudio ocx;
        
        /// <summary>
        /// The sink object registered with the control's connection point in CreateSink. It is
        /// built with a reference to this wrapper, so it has a way back to the RaiseOn methods.
        /// </summary>
        private AxDockStudioEventMulticaster eventMulticaster;
        
        /// <summary>
        /// The subscription handle returned by the connection point in CreateSink. DetachSink needs
        /// it to disconnect. It stays null if CreateSink failed before assigning it, and nothing in
        /// this class clears it after a disconnect.
        /// </summary>
        private ConnectionPointCookie cookie;

        /// <summary>
        /// Passes the class ID string to AxHost, which uses it to create the COM object. It is the
        /// same GUID as the one in the ClsidAttribute on the class.
        /// </summary>
        public AxDockStudio() : 
                base("9e4aa864-ff2d-4168-a2d5-908f0137d376") {
            // Registers About as the delegate AxHost calls when its About box is requested, so
            // that request reaches the COM control's own About method. About throws if ocx is
            // still null at that moment.
            SetAboutBoxDelegate(new AboutBoxDelegate(About));
        }
        
        /// <summary>
        /// Read-only pass-through to the control's DockWindows_v1_0 object at dispatch ID 1.
        /// Browsable(false) keeps it out of the property grid, and hidden serialization keeps the
        /// designer from writing code for it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.ComponentModel.BrowsableAttribute(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual BrileRix.IDockWindows_v1_0 DockWindows_v1_0 {
            get {
                // Throws instead of returning null, so a caller learns that the COM object is not
                // attached. This happens when the property is read before AttachInterfaces has set
                // ocx, or after its cast failed. The same guard opens every other pass-through
                // member below.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DockWindows_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Each read goes to the COM object again; this wrapper caches nothing.
                return this.ocx.DockWindows_v1_0;
            }
        }
        
        /// <summary>
        /// Dispatch ID -512 is the standard OLE font property. ComAliasName records that the COM
        /// side uses stdole.IFontDisp, and the accessors convert between that type and
        /// System.Drawing.Font in both directions.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-512)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.IFontDisp")]
        [System.ComponentModel.BrowsableAttribute(true)]
        public override System.Drawing.Font Font {
            get {
                // Reads from the COM control only when it is attached and AxHost reports its
                // properties as valid. Otherwise the font cached on the base Control is returned,
                // so reads made before the control is created still succeed instead of throwing.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return GetFontFromIFont(this.ocx.Font);
                }
                return base.Font;
            }
            set {
                // The base value is stored first, so a font set while ocx is null is kept and
                // returned by the getter's fallback. It is pushed to the COM control only when one
                // is attached.
                base.Font = value;
                if ((this.ocx != null)) {
                    // GetIFontFromFont builds an OLE font from the .NET font, and the cast narrows
                    // it to the IFontDisp type that the COM property is declared with.
                    this.ocx.Font = ((stdole.IFontDisp)(GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// Dispatch ID -501 is the standard OLE back-color property. The COM side holds an OLE
        /// color value, so each direction goes through AxHost's color conversion helpers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-501)]
        [System.ComponentModel.BrowsableAttribute(true)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public override System.Drawing.Color BackColor {
            get {
                // Uses the same fallback rule as Font: the COM value is used only when ocx is set
                // and PropsValid is true, and the base Control's color is used otherwise.
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    // GetColorFromOleColor turns the OLE value into a Color. For a plain RGB value
                    // the low byte holds red, the next byte green and the next byte blue, so
                    // 0x0000FF reads back as pure red.
                    return GetColorFromOleColor(this.ocx.BackColor);
                }
                return base.BackColor;
            }
            set {
                // The color is stored on the base control before the attachment test, so a color
                // assigned before the COM object exists is not lost.
                base.BackColor = value;
                if ((this.ocx != null)) {
                    // The control's property is declared as uint, the type GetOleColorFromColor
                    // returns.
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Dispatch ID -504 is the standard OLE border-style property. The enum value passes
        /// through unchanged. Unlike Font and BackColor, both accessors throw when ocx is null
        /// instead of falling back. With no Browsable attribute it can appear in the property grid,
        /// but the designer writes no code for it.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(-504)]
        public virtual BrileRix.BorderStyleConstants BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                // The setter has its own guard, so assigning a border style before attachment
                // fails at once rather than being stored for later.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Read-only pass-through to the control's Client object at dispatch ID 2. Each read asks
        /// the COM control again.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.Client Client {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Client", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Client;
            }
        }
        
        /// <summary>
        /// Returns the version-suffixed document window object. The unsuffixed DocumentWindows
        /// property further down returns the DocumentWindows type through dispatch ID 24.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.IDocumentWindows_v1_0 DocumentWindows_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DocumentWindows_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DocumentWindows_v1_0;
            }
        }
        
        /// <summary>
        /// Read-write pass-through of the control's EventModeConstants value. It is browsable by
        /// default, but hidden serialization means the designer writes no assignment for it into
        /// generated code.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual BrileRix.EventModeConstants EventMode {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EventMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EventMode;
            }
            set {
                // A value set before the COM object is attached is rejected with an exception, not
                // queued.
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("EventMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EventMode = value;
            }
        }
        
        /// <summary>
        /// Returns the control's active dock window in its version-suffixed form. What comes back
        /// when no dock window is active is decided by the COM control, not by this wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DockWindow_v1_0 ActiveDockWindow_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveDockWindow_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveDockWindow_v1_0;
            }
        }
        
        /// <summary>
        /// Returns the active document window in its version-suffixed form. As with the dock
        /// window, no-active-window handling rests with the COM control.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DocumentWindow_v1_0 ActiveDocumentWindow_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveDocumentWindow_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveDocumentWindow_v1_0;
            }
        }
        
        /// <summary>
        /// Read-only access to the version-suffixed command bar object at dispatch ID 7. The
        /// unsuffixed CommandBars property returns a different type at dispatch ID 20.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.ICommandBars_v1_0 CommandBars_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CommandBars_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CommandBars_v1_0;
            }
        }
        
        /// <summary>
        /// Exposed as CtlLayout even though the getter reads the COM property named Layout, because
        /// Control already has a member named Layout, its layout event, which a property of that
        /// name would hide.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.Layout CtlLayout {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlLayout", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Layout;
            }
        }
        
        /// <summary>
        /// Read-only access to the version-suffixed command object. Commands, further down, returns
        /// the unsuffixed type at dispatch ID 21.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.ICommands_v1_0 Commands_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Commands_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Commands_v1_0;
            }
        }
        
        /// <summary>
        /// Read-write pass-through of the control's Redraw flag at dispatch ID 11. The value goes
        /// straight to the COM object, so it applies only to an attached control and throws
        /// otherwise.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual bool Redraw {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Redraw", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Redraw;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Redraw", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Redraw = value;
            }
        }
        
        /// <summary>
        /// Read-only pass-through to the control's TopLevelParent object at dispatch ID 12.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.Parent TopLevelParent {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("TopLevelParent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TopLevelParent;
            }
        }
        
        /// <summary>
        /// Read-write flag forwarded to the COM control. Setting it only writes the COM property;
        /// nothing in this class raises CustomizeModeEnter or CustomizeModeExit from the setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual bool CustomizeMode {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CustomizeMode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CustomizeMode;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CustomizeMode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CustomizeMode = value;
            }
        }
        
        /// <summary>
        /// Read-only access to the version-suffixed categories object. The unsuffixed Categories
        /// property uses dispatch ID 22.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.ICategories_v1_0 Categories_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Categories_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Categories_v1_0;
            }
        }
        
        /// <summary>
        /// Dispatch ID -515 is the standard OLE window-handle property. The name CtlHandle keeps it
        /// from hiding Control.Handle, which is this wrapper's own IntPtr window handle. This
        /// property instead returns the COM control's Handle property as an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-515)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual int CtlHandle {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlHandle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Handle;
            }
        }
        
        /// <summary>
        /// Returns the version number that the COM control reports, read on each call as a float.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual float Version {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Version", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Version;
            }
        }
        
        /// <summary>
        /// Version-suffixed form of the control that is currently selected in customize mode.
        /// ActiveCustomizeControl returns the unsuffixed type at dispatch ID 27.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.ICommandBarControl_v1_0 ActiveCustomizeControl_v1_0 {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveCustomizeControl_v1_0", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveCustomizeControl_v1_0;
            }
        }
        
        /// <summary>
        /// Read-write flag forwarded to the COM control. It is browsable but not serialized by the
        /// designer. AlignToParent below is a separate method that the wrapper forwards
        /// independently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool AutoAlignToParent {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoAlignToParent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoAlignToParent;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AutoAlignToParent", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoAlignToParent = value;
            }
        }
        
        /// <summary>
        /// The string is forwarded as is. The wrapper does not check the path, and it does no
        /// special handling for null or empty values, so those reach the COM control unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string LanguageFile {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LanguageFile", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LanguageFile;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("LanguageFile", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LanguageFile = value;
            }
        }
        
        /// <summary>
        /// Unsuffixed categories object at dispatch ID 22. The next two properties use IDs 20 and
        /// 21, so the dispatch IDs in this class do not follow declaration order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.Categories Categories {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Categories", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Categories;
            }
        }
        
        /// <summary>
        /// Unsuffixed command bar object at dispatch ID 20, read fresh from the COM control on each
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.CommandBars CommandBars {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CommandBars", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CommandBars;
            }
        }
        
        /// <summary>
        /// Unsuffixed command object at dispatch ID 21.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.Commands Commands {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Commands", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Commands;
            }
        }
        
        /// <summary>
        /// Unsuffixed dock window object at dispatch ID 23, the counterpart of DockWindows_v1_0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DockWindows DockWindows {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DockWindows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DockWindows;
            }
        }
        
        /// <summary>
        /// Unsuffixed document window object at dispatch ID 24, the counterpart of
        /// DocumentWindows_v1_0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DocumentWindows DocumentWindows {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DocumentWindows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DocumentWindows;
            }
        }
        
        /// <summary>
        /// Unsuffixed active dock window at dispatch ID 25.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DockWindow ActiveDockWindow {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveDockWindow", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveDockWindow;
            }
        }
        
        /// <summary>
        /// Unsuffixed active document window at dispatch ID 26.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.DocumentWindow ActiveDocumentWindow {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveDocumentWindow", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveDocumentWindow;
            }
        }
        
        /// <summary>
        /// Unsuffixed control that is selected in customize mode, at dispatch ID 27.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.CommandBarControl ActiveCustomizeControl {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ActiveCustomizeControl", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ActiveCustomizeControl;
            }
        }
        
        /// <summary>
        /// Popup window object at dispatch ID 28. It has no version-suffixed counterpart in this
        /// class.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual BrileRix.PopupWindows PopupWindows {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("PopupWindows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PopupWindows;
            }
        }
        
        /// <summary>
        /// Typed as object, so callers must cast the result themselves; the wrapper adds no type
        /// information to what the COM Source property returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.BrowsableAttribute(false)]
        public virtual object Source {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Source", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Source;
            }
        }
        
        /// <summary>
        /// Occurs when the user chooses to hide the popup.
        /// </summary>
        public event _IDockStudioEvents_CommandHidePopupEventHandler CommandHidePopup;
        
        /// <summary>
        /// Occurs when the user tabs out of the bar.
        /// </summary>
        public event _IDockStudioEvents_CommandLostFocusEventHandler CommandLostFocus;
        
        /// <summary>
        /// Occurs when the user tabs into the bar or clicks on one of the controls.
        /// </summary>
        public event _IDockStudioEvents_CommandGotFocusEventHandler CommandGotFocus;
        
        /// <summary>
        /// Occurs when the user drops the command bar to a location.
        /// </summary>
        public event _IDockStudioEvents_CommandBarFloatEventHandler CommandBarFloat;
        
        /// <summary>
        /// Occurs when the user drops the command bar to a dock location.
        /// </summary>
        public event _IDockStudioEvents_CommandBarDockEventHandler CommandBarDock;
        
        /// <summary>
        /// Occurs when the user expands the dock window.
        /// </summary>
        public event _IDockStudioEvents_DockWindowExpandEventHandler DockWindowExpand;
        
        /// <summary>
        /// Occurs when the user collapses the dock window.
        /// </summary>
        public event _IDockStudioEvents_DockWindowCollapseEventHandler DockWindowCollapse;
        
        /// <summary>
        /// Occurs when the user drops the dock windows to a location.
        /// </summary>
        public event _IDockStudioEvents_DockWindowFloatEventHandler DockWindowFloat;
        
        /// <summary>
        /// Occurs when the user drops the dock window to a dock location.
        /// </summary>
        public event _IDockStudioEvents_DockWindowDockEventHandler DockWindowDock;
        
        /// <summary>
        /// Occurs when a popup window is resized.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowResizeEventHandler PopupWindowResize;
        
        /// <summary>
        /// Occurs when the document window is resized.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowResizeEventHandler DocumentWindowResize;
        
        /// <summary>
        /// Occurs when a dock window is resized.
        /// </summary>
        public event _IDockStudioEvents_DockWindowResizeEventHandler DockWindowResize;
        
        /// <summary>
        /// Raised through RaiseOnPopupWindowContextClick, which passes along whatever sender and
        /// event object it receives.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowContextClickEventHandler PopupWindowContextClick;
        
        /// <summary>
        /// Occurs when a popup window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler PopupWindowScrollHorizontal;
        
        /// <summary>
        /// Occurs when a popup window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowScrollVerticalEventHandler PopupWindowScrollVertical;
        
        /// <summary>
        /// Occurs after a popup has been shown.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowShowEventHandler PopupWindowShow;
        
        /// <summary>
        /// Occurs before a popup window is shown.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowShowingEventHandler PopupWindowShowing;
        
        /// <summary>
        /// Occurs after a popup has been hidden.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowHideEventHandler PopupWindowHide;
        
        /// <summary>
        /// Occurs when a popup window is about to be hidden.
        /// </summary>
        public event _IDockStudioEvents_PopupWindowHidingEventHandler PopupWindowHiding;
        
        /// <summary>
        /// Occurs when the control is about to be expanded.
        /// </summary>
        public event _IDockStudioEvents_CommandDropDownEventHandler CommandDropDown;
        
        /// <summary>
        /// Occurs when the user chooses to show the popup.
        /// </summary>
        public event _IDockStudioEvents_CommandShowPopupEventHandler CommandShowPopup;
        
        /// <summary>
        /// Occurs when the document window loses focus.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowExitFocusEventHandler DocumentWindowExitFocus;
        
        /// <summary>
        /// Occurs when the document window receives the system focus.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowEnterFocusEventHandler DocumentWindowEnterFocus;
        
        /// <summary>
        /// Occurs when the dock window loses focus.
        /// </summary>
        public event _IDockStudioEvents_DockWindowExitFocusEventHandler DockWindowExitFocus;
        
        /// <summary>
        /// Occurs when the dock window receives the system focus.
        /// </summary>
        public event _IDockStudioEvents_DockWindowEnterFocusEventHandler DockWindowEnterFocus;
        
        /// <summary>
        /// Occurs when the user presses a mapped shortcut key.
        /// </summary>
        public event _IDockStudioEvents_CommandHotKeyPressEventHandler CommandHotKeyPress;
        
        /// <summary>
        /// Raised through RaiseOnDocumentWindowContextClick with a
        /// _IDockStudioEvents_DocumentWindowContextClickEvent argument.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowContextClickEventHandler DocumentWindowContextClick;
        
        /// <summary>
        /// Raised through RaiseOnDockWindowContextClick. It is kept separate from ContextClick,
        /// PopupWindowContextClick and the command and command bar context events, each of which
        /// has its own raise method.
        /// </summary>
        public event _IDockStudioEvents_DockWindowContextClickEventHandler DockWindowContextClick;
        
        /// <summary>
        /// Occurs when the user clicks on a built-in shortcut menu.
        /// </summary>
        public event _IDockStudioEvents_ContextClickEventHandler ContextClick;
        
        /// <summary>
        /// Occurs when while customizing a customization control is selected.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlSelectedEventHandler CustomizeControlSelected;
        
        /// <summary>
        /// Occurs when a dock window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_DockWindowScrollHorizontalEventHandler DockWindowScrollHorizontal;
        
        /// <summary>
        /// Occurs when a dock window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_DockWindowScrollVerticalEventHandler DockWindowScrollVertical;
        
        /// <summary>
        /// Occurs when the document window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler DocumentWindowScrollHorizontal;
        
        /// <summary>
        /// Occurs when the document window is scrolled using the scrollbar.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler DocumentWindowScrollVertical;
        
        /// <summary>
        /// Occurs after the document window has been shown.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowShowEventHandler DocumentWindowShow;
        
        /// <summary>
        /// Occurs before the document window is shown.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowShowingEventHandler DocumentWindowShowing;
        
        /// <summary>
        /// Occurs after a dock window has been shown.
        /// </summary>
        public event _IDockStudioEvents_DockWindowShowEventHandler DockWindowShow;
        
        /// <summary>
        /// Occurs before a dock window is shown.
        /// </summary>
        public event _IDockStudioEvents_DockWindowShowingEventHandler DockWindowShowing;
        
        /// <summary>
        /// Occurs after the command bar is shown.
        /// </summary>
        public event _IDockStudioEvents_CommandBarShowEventHandler CommandBarShow;
        
        /// <summary>
        /// Occurs before a command bar is shown.
        /// </summary>
        public event _IDockStudioEvents_CommandBarShowingEventHandler CommandBarShowing;
        
        /// <summary>
        /// Occurs then the built-in controls on a command bar are clicked.
        /// </summary>
        public event _IDockStudioEvents_SystemCommandClickEventHandler SystemCommandClick;
        
        /// <summary>
        /// Raised through RaiseOnCustomizeControlCreated, alongside the Moved, Copied and Deleted
        /// customize events that follow.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlCreatedEventHandler CustomizeControlCreated;
        
        /// <summary>
        /// Occurs when while customizing a customization control is moved to a new location.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlMovedEventHandler CustomizeControlMoved;
        
        /// <summary>
        /// Occurs while customizing when a control is copied.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlCopiedEventHandler CustomizeControlCopied;
        
        /// <summary>
        /// Occurs while customizing when a customization control is about to be deleted.
        /// </summary>
        public event _IDockStudioEvents_CustomizeControlDeletedEventHandler CustomizeControlDeleted;
        
        /// <summary>
        /// Raised through RaiseOnCommandContextClick with its own event argument type.
        /// </summary>
        public event _IDockStudioEvents_CommandContextClickEventHandler CommandContextClick;
        
        /// <summary>
        /// Raised through RaiseOnCommandBarContextClick with its own event argument type.
        /// </summary>
        public event _IDockStudioEvents_CommandBarContextClickEventHandler CommandBarContextClick;
        
        /// <summary>
        /// Declared with the plain System.EventHandler, so handlers receive an EventArgs that
        /// carries no event data.
        /// </summary>
        public event System.EventHandler CustomizeDragCancel;
        
        /// <summary>
        /// Raised through RaiseOnCustomizeDragFinish. Together with CustomizeDragStart,
        /// CustomizeDrag and CustomizeDragCancel it makes up the drag events of customize mode.
        /// </summary>
        public event _IDockStudioEvents_CustomizeDragFinishEventHandler CustomizeDragFinish;
        
        /// <summary>
        /// Raised through RaiseOnCustomizeDrag, between the start and the finish or cancel of a
        /// drag.
        /// </summary>
        public event _IDockStudioEvents_CustomizeDragEventHandler CustomizeDrag;
        
        /// <summary>
        /// Raised through RaiseOnCustomizeDragStart with a
        /// _IDockStudioEvents_CustomizeDragStartEvent argument.
        /// </summary>
        public event _IDockStudioEvents_CustomizeDragStartEventHandler CustomizeDragStart;
        
        /// <summary>
        /// Occurs when DockStudio exits customize mode.
        /// </summary>
        public event System.EventHandler CustomizeModeExit;
        
        /// <summary>
        /// Occurs when DockStudio enters customize mode.
        /// </summary>
        public event _IDockStudioEvents_CustomizeModeEnterEventHandler CustomizeModeEnter;
        
        /// <summary>
        /// Occurs when the user releases a key.
        /// </summary>
        public event _IDockStudioEvents_CommandKeyUpEventHandler CommandKeyUp;
        
        /// <summary>
        /// Occurs before Windows processes a keystroke.
        /// </summary>
        public event _IDockStudioEvents_CommandKeyPressEventHandler CommandKeyPress;
        
        /// <summary>
        /// Occurs before Windows processes any keystrokes.
        /// </summary>
        public event _IDockStudioEvents_CommandKeyDownEventHandler CommandKeyDown;
        
        /// <summary>
        /// Occurs when the user selects a new option in a combobox or editbox control.
        /// </summary>
        public event _IDockStudioEvents_CommandChangeEventHandler CommandChange;
        
        /// <summary>
        /// Occurs when the user highlights a menu item.
        /// </summary>
        public event _IDockStudioEvents_CommandHighlightEventHandler CommandHighlight;
        
        /// <summary>
        /// Occurs when the control is clicked.
        /// </summary>
        public event _IDockStudioEvents_CommandClickEventHandler CommandClick;
        
        /// <summary>
        /// Occurs after the command bar is hid.
        /// </summary>
        public event _IDockStudioEvents_CommandBarHideEventHandler CommandBarHide;
        
        /// <summary>
        /// Occurs before a command bar is hid.
        /// </summary>
        public event _IDockStudioEvents_CommandBarHidingEventHandler CommandBarHiding;
        
        /// <summary>
        /// Occurs when the document window window is deactivated.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowDeactivateEventHandler DocumentWindowDeactivate;
        
        /// <summary>
        /// Occurs when a document window is activated.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowActivateEventHandler DocumentWindowActivate;
        
        /// <summary>
        /// Occurs when the dock window window is deactivated.
        /// </summary>
        public event _IDockStudioEvents_DockWindowDeactivateEventHandler DockWindowDeactivate;
        
        /// <summary>
        /// Occurs when a dock window is activated.
        /// </summary>
        public event _IDockStudioEvents_DockWindowActivateEventHandler DockWindowActivate;
        
        /// <summary>
        /// Occurs after a document window has been hid.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowHideEventHandler DocumentWindowHide;
        
        /// <summary>
        /// Occurs before the document window is hid.
        /// </summary>
        public event _IDockStudioEvents_DocumentWindowHidingEventHandler DocumentWindowHiding;
        
        /// <summary>
        /// Occurs when the client area of the control changes.
        /// </summary>
        public event System.EventHandler ClientResize;
        
        /// <summary>
        /// Occurs after a dock window has been hid.
        /// </summary>
        public event _IDockStudioEvents_DockWindowHideEventHandler DockWindowHide;
        
        /// <summary>
        /// Occurs before a dock window is hid.
        /// </summary>
        public event _IDockStudioEvents_DockWindowHidingEventHandler DockWindowHiding;
        
        /// <summary>
        /// Displays the About box.
        /// </summary>
        public virtual void About() {
            // Unlike Font and BackColor there is no fallback. Calling About before ocx is set
            // throws, and that includes the call AxHost makes through the delegate registered in
            // the constructor.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("About", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.About();
        }
        
        /// <summary>
        /// Aligns the control to fill the parent control.
        /// </summary>
        public virtual void AlignToParent() {
            // Guarded the same way as About. The call fails before attachment rather than being
            // deferred until the COM object exists.
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AlignToParent", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AlignToParent();
        }
        
        /// <summary>
        /// AxHost calls this to subscribe to the COM control's events. The multicaster is created
        /// with a reference to this wrapper and registered against the _IDockStudioEvents
        /// connection point of ocx, and the resulting cookie is kept for DetachSink.
        /// </summary>
        protected override void CreateSink() {
            // Every exception is swallowed. If the connection fails, the wrapper keeps working but
            // no events are delivered through the sink, and cookie may remain null.
            try  {
                this.eventMulticaster = new AxDockStudioEventMulticaster(this);
                // Relies on ocx having been set by AttachInterfaces first. Because the multicaster
                // is assigned on the line before, the field can be non-null even when this
                // connection throws.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(_IDockStudioEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Counterpart of CreateSink, called by AxHost during teardown. Disconnecting the cookie
        /// ends delivery to the multicaster.
        /// </summary>
        protected override void DetachSink() {
            try  {
                // If cookie is null because CreateSink never connected, or if Disconnect itself
                // fails, the exception is caught and teardown goes on. The cookie field is not
                // cleared afterwards.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// AxHost calls this once the COM object exists. GetOcx returns that object, and the cast
        /// obtains the IDockStudio interface that all other members use.
        /// </summary>
        protected override void AttachInterfaces() {
            try  {
                // If the object does not support IDockStudio, the cast throws and the empty catch
                // leaves ocx null. After that, every guarded member throws
                // InvalidActiveXStateException, and CreateSink has no object to connect to.
                this.ocx = ((BrileRix.IDockStudio)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Internal entry point for raising CommandHidePopup. The sender and event object pass
        /// through unchanged, so the sender is whatever the caller supplies, not necessarily this
        /// wrapper. Every RaiseOn method below follows this same test-then-invoke pattern.
        /// </summary>
        internal void RaiseOnCommandHidePopup(object sender, _IDockStudioEvents_CommandHidePopupEvent e) {
            // Skips the call when no handler is attached; invoking a null delegate would throw
            // NullReferenceException.
            if ((this.CommandHidePopup != null)) {
                this.CommandHidePopup(sender, e);
            }
        }
        
        /// <summary>
        /// Raises CommandLostFocus. It shares no state with RaiseOnCommandGotFocus below, so a
        /// handler that tracks focus must record for itself which notification came last.
        /// </summary>
        internal void RaiseOnCommandLostFocus(object sender, _IDockStudioEvents_CommandLostFocusEvent e) {
            if ((this.CommandLostFocus != null)) {
                this.CommandLostFocus(sender, e);
            }
        }
        
        internal void RaiseOnCommandGotFocus(object sender, _IDockStudioEvents_CommandGotFocusEvent e) {
            if ((this.CommandGotFocus != null)) {
                this.CommandGotFocus(sender, e);
            }
        }
        
        /// <summary>
        /// Raises CommandBarFloat. Its docking counterpart, RaiseOnCommandBarDock, is independent
        /// and carries a different argument type.
        /// </summary>
        internal void RaiseOnCommandBarFloat(object sender, _IDockStudioEvents_CommandBarFloatEvent e) {
            if ((this.CommandBarFloat != null)) {
                this.CommandBarFloat(sender, e);
            }
        }
        
        internal void RaiseOnCommandBarDock(object sender, _IDockStudioEvents_CommandBarDockEvent e) {
            if ((this.CommandBarDock != null)) {
                this.CommandBarDock(sender, e);
            }
        }
        
        /// <summary>
        /// Raises DockWindowExpand. RaiseOnDockWindowCollapse below is its counterpart, and the
        /// wrapper does not track whether a dock window is expanded.
        /// </summary>
        internal void RaiseOnDockWindowExpand(object sender, _IDockStudioEvents_DockWindowExpandEvent e) {
            if ((this.DockWindowExpand != null)) {
                this.DockWindowExpand(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowCollapse(object sender, _IDockStudioEvents_DockWindowCollapseEvent e) {
            if ((this.DockWindowCollapse != null)) {
                this.DockWindowCollapse(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowFloat(object sender, _IDockStudioEvents_DockWindowFloatEvent e) {
            if ((this.DockWindowFloat != null)) {
                this.DockWindowFloat(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowDock(object sender, _IDockStudioEvents_DockWindowDockEvent e) {
            if ((this.DockWindowDock != null)) {
                this.DockWindowDock(sender, e);
            }
        }
        
        /// <summary>
        /// One of three resize raisers: popup, document window and dock window resizes each go to
        /// their own event with their own argument type.
        /// </summary>
        internal void RaiseOnPopupWindowResize(object sender, _IDockStudioEvents_PopupWindowResizeEvent e) {
            if ((this.PopupWindowResize != null)) {
                this.PopupWindowResize(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowResize(object sender, _IDockStudioEvents_DocumentWindowResizeEvent e) {
            if ((this.DocumentWindowResize != null)) {
                this.DocumentWindowResize(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowResize(object sender, _IDockStudioEvents_DockWindowResizeEvent e) {
            if ((this.DockWindowResize != null)) {
                this.DockWindowResize(sender, e);
            }
        }
        
        internal void RaiseOnPopupWindowContextClick(object sender, _IDockStudioEvents_PopupWindowContextClickEvent e) {
            if ((this.PopupWindowContextClick != null)) {
                this.PopupWindowContextClick(sender, e);
            }
        }
        
        /// <summary>
        /// Horizontal and vertical popup scrolling use separate raisers and events, so a handler
        /// that wants both must subscribe to both.
        /// </summary>
        internal void RaiseOnPopupWindowScrollHorizontal(object sender, _IDockStudioEvents_PopupWindowScrollHorizontalEvent e) {
            if ((this.PopupWindowScrollHorizontal != null)) {
                this.PopupWindowScrollHorizontal(sender, e);
            }
        }
        
        internal void RaiseOnPopupWindowScrollVertical(object sender, _IDockStudioEvents_PopupWindowScrollVerticalEvent e) {
            if ((this.PopupWindowScrollVertical != null)) {
                this.PopupWindowScrollVertical(sender, e);
            }
        }
        
        /// <summary>
        /// Raises PopupWindowShow. RaiseOnPopupWindowShowing is the before-show counterpart; which
        /// one fires first depends on the order the caller invokes them, since nothing here
        /// enforces it.
        /// </summary>
        internal void RaiseOnPopupWindowShow(object sender, _IDockStudioEvents_PopupWindowShowEvent e) {
            if ((this.PopupWindowShow != null)) {
                this.PopupWindowShow(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-show notification for a popup. The handlers run synchronously on the
        /// calling thread before this method returns.
        /// </summary>
        internal void RaiseOnPopupWindowShowing(object sender, _IDockStudioEvents_PopupWindowShowingEvent e) {
            if ((this.PopupWindowShowing != null)) {
                this.PopupWindowShowing(sender, e);
            }
        }
        
        internal void RaiseOnPopupWindowHide(object sender, _IDockStudioEvents_PopupWindowHideEvent e) {
            if ((this.PopupWindowHide != null)) {
                this.PopupWindowHide(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-hide notification for a popup. Its after-hide counterpart is
        /// RaiseOnPopupWindowHide above.
        /// </summary>
        internal void RaiseOnPopupWindowHiding(object sender, _IDockStudioEvents_PopupWindowHidingEvent e) {
            if ((this.PopupWindowHiding != null)) {
                this.PopupWindowHiding(sender, e);
            }
        }
        
        internal void RaiseOnCommandDropDown(object sender, _IDockStudioEvents_CommandDropDownEvent e) {
            if ((this.CommandDropDown != null)) {
                this.CommandDropDown(sender, e);
            }
        }
        
        internal void RaiseOnCommandShowPopup(object sender, _IDockStudioEvents_CommandShowPopupEvent e) {
            if ((this.CommandShowPopup != null)) {
                this.CommandShowPopup(sender, e);
            }
        }
        
        /// <summary>
        /// Document-window focus loss, separate from the dock-window focus raisers further down.
        /// </summary>
        internal void RaiseOnDocumentWindowExitFocus(object sender, _IDockStudioEvents_DocumentWindowExitFocusEvent e) {
            if ((this.DocumentWindowExitFocus != null)) {
                this.DocumentWindowExitFocus(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowEnterFocus(object sender, _IDockStudioEvents_DocumentWindowEnterFocusEvent e) {
            if ((this.DocumentWindowEnterFocus != null)) {
                this.DocumentWindowEnterFocus(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowExitFocus(object sender, _IDockStudioEvents_DockWindowExitFocusEvent e) {
            if ((this.DockWindowExitFocus != null)) {
                this.DockWindowExitFocus(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowEnterFocus(object sender, _IDockStudioEvents_DockWindowEnterFocusEvent e) {
            if ((this.DockWindowEnterFocus != null)) {
                this.DockWindowEnterFocus(sender, e);
            }
        }
        
        /// <summary>
        /// Raises CommandHotKeyPress, which is distinct from the CommandKeyDown, CommandKeyPress
        /// and CommandKeyUp raisers near the end.
        /// </summary>
        internal void RaiseOnCommandHotKeyPress(object sender, _IDockStudioEvents_CommandHotKeyPressEvent e) {
            if ((this.CommandHotKeyPress != null)) {
                this.CommandHotKeyPress(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowContextClick(object sender, _IDockStudioEvents_DocumentWindowContextClickEvent e) {
            if ((this.DocumentWindowContextClick != null)) {
                this.DocumentWindowContextClick(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowContextClick(object sender, _IDockStudioEvents_DockWindowContextClickEvent e) {
            if ((this.DockWindowContextClick != null)) {
                this.DockWindowContextClick(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the general ContextClick event. The window-specific and command-specific context
        /// clicks each have their own raise method.
        /// </summary>
        internal void RaiseOnContextClick(object sender, _IDockStudioEvents_ContextClickEvent e) {
            if ((this.ContextClick != null)) {
                this.ContextClick(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeControlSelected(object sender, _IDockStudioEvents_CustomizeControlSelectedEvent e) {
            if ((this.CustomizeControlSelected != null)) {
                this.CustomizeControlSelected(sender, e);
            }
        }
        
        /// <summary>
        /// Horizontal dock window scroll. The vertical one and the two document window scroll
        /// raisers follow, each tied to its own event.
        /// </summary>
        internal void RaiseOnDockWindowScrollHorizontal(object sender, _IDockStudioEvents_DockWindowScrollHorizontalEvent e) {
            if ((this.DockWindowScrollHorizontal != null)) {
                this.DockWindowScrollHorizontal(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowScrollVertical(object sender, _IDockStudioEvents_DockWindowScrollVerticalEvent e) {
            if ((this.DockWindowScrollVertical != null)) {
                this.DockWindowScrollVertical(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowScrollHorizontal(object sender, _IDockStudioEvents_DocumentWindowScrollHorizontalEvent e) {
            if ((this.DocumentWindowScrollHorizontal != null)) {
                this.DocumentWindowScrollHorizontal(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowScrollVertical(object sender, _IDockStudioEvents_DocumentWindowScrollVerticalEvent e) {
            if ((this.DocumentWindowScrollVertical != null)) {
                this.DocumentWindowScrollVertical(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowShow(object sender, _IDockStudioEvents_DocumentWindowShowEvent e) {
            if ((this.DocumentWindowShow != null)) {
                this.DocumentWindowShow(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-show notification for a document window; its after-show counterpart is
        /// RaiseOnDocumentWindowShow just above.
        /// </summary>
        internal void RaiseOnDocumentWindowShowing(object sender, _IDockStudioEvents_DocumentWindowShowingEvent e) {
            if ((this.DocumentWindowShowing != null)) {
                this.DocumentWindowShowing(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowShow(object sender, _IDockStudioEvents_DockWindowShowEvent e) {
            if ((this.DockWindowShow != null)) {
                this.DockWindowShow(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-show notification for a dock window, paired with
        /// RaiseOnDockWindowShow.
        /// </summary>
        internal void RaiseOnDockWindowShowing(object sender, _IDockStudioEvents_DockWindowShowingEvent e) {
            if ((this.DockWindowShowing != null)) {
                this.DockWindowShowing(sender, e);
            }
        }
        
        internal void RaiseOnCommandBarShow(object sender, _IDockStudioEvents_CommandBarShowEvent e) {
            if ((this.CommandBarShow != null)) {
                this.CommandBarShow(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-show notification for a command bar, paired with
        /// RaiseOnCommandBarShow.
        /// </summary>
        internal void RaiseOnCommandBarShowing(object sender, _IDockStudioEvents_CommandBarShowingEvent e) {
            if ((this.CommandBarShowing != null)) {
                this.CommandBarShowing(sender, e);
            }
        }
        
        /// <summary>
        /// Raises SystemCommandClick, which is separate from CommandClick further down.
        /// </summary>
        internal void RaiseOnSystemCommandClick(object sender, _IDockStudioEvents_SystemCommandClickEvent e) {
            if ((this.SystemCommandClick != null)) {
                this.SystemCommandClick(sender, e);
            }
        }
        
        /// <summary>
        /// First of four customize-control raisers (created, moved, copied and deleted), each
        /// forwarding its own argument type.
        /// </summary>
        internal void RaiseOnCustomizeControlCreated(object sender, _IDockStudioEvents_CustomizeControlCreatedEvent e) {
            if ((this.CustomizeControlCreated != null)) {
                this.CustomizeControlCreated(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeControlMoved(object sender, _IDockStudioEvents_CustomizeControlMovedEvent e) {
            if ((this.CustomizeControlMoved != null)) {
                this.CustomizeControlMoved(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeControlCopied(object sender, _IDockStudioEvents_CustomizeControlCopiedEvent e) {
            if ((this.CustomizeControlCopied != null)) {
                this.CustomizeControlCopied(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeControlDeleted(object sender, _IDockStudioEvents_CustomizeControlDeletedEvent e) {
            if ((this.CustomizeControlDeleted != null)) {
                this.CustomizeControlDeleted(sender, e);
            }
        }
        
        internal void RaiseOnCommandContextClick(object sender, _IDockStudioEvents_CommandContextClickEvent e) {
            if ((this.CommandContextClick != null)) {
                this.CommandContextClick(sender, e);
            }
        }
        
        internal void RaiseOnCommandBarContextClick(object sender, _IDockStudioEvents_CommandBarContextClickEvent e) {
            if ((this.CommandBarContextClick != null)) {
                this.CommandBarContextClick(sender, e);
            }
        }
        
        /// <summary>
        /// Takes a plain EventArgs because CustomizeDragCancel is declared with
        /// System.EventHandler. Whatever EventArgs instance the caller passes is forwarded as is.
        /// </summary>
        internal void RaiseOnCustomizeDragCancel(object sender, System.EventArgs e) {
            if ((this.CustomizeDragCancel != null)) {
                this.CustomizeDragCancel(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the finish of a customize drag. A drag ends in either this event or
        /// CustomizeDragCancel, depending on which raiser is called.
        /// </summary>
        internal void RaiseOnCustomizeDragFinish(object sender, _IDockStudioEvents_CustomizeDragFinishEvent e) {
            if ((this.CustomizeDragFinish != null)) {
                this.CustomizeDragFinish(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeDrag(object sender, _IDockStudioEvents_CustomizeDragEvent e) {
            if ((this.CustomizeDrag != null)) {
                this.CustomizeDrag(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeDragStart(object sender, _IDockStudioEvents_CustomizeDragStartEvent e) {
            if ((this.CustomizeDragStart != null)) {
                this.CustomizeDragStart(sender, e);
            }
        }
        
        /// <summary>
        /// Uses plain EventArgs, like the drag cancel raiser. Its counterpart
        /// RaiseOnCustomizeModeEnter carries a typed argument.
        /// </summary>
        internal void RaiseOnCustomizeModeExit(object sender, System.EventArgs e) {
            if ((this.CustomizeModeExit != null)) {
                this.CustomizeModeExit(sender, e);
            }
        }
        
        internal void RaiseOnCustomizeModeEnter(object sender, _IDockStudioEvents_CustomizeModeEnterEvent e) {
            if ((this.CustomizeModeEnter != null)) {
                this.CustomizeModeEnter(sender, e);
            }
        }
        
        /// <summary>
        /// Key up, key press and key down each have their own raiser and argument type, and the
        /// wrapper does not order them.
        /// </summary>
        internal void RaiseOnCommandKeyUp(object sender, _IDockStudioEvents_CommandKeyUpEvent e) {
            if ((this.CommandKeyUp != null)) {
                this.CommandKeyUp(sender, e);
            }
        }
        
        internal void RaiseOnCommandKeyPress(object sender, _IDockStudioEvents_CommandKeyPressEvent e) {
            if ((this.CommandKeyPress != null)) {
                this.CommandKeyPress(sender, e);
            }
        }
        
        internal void RaiseOnCommandKeyDown(object sender, _IDockStudioEvents_CommandKeyDownEvent e) {
            if ((this.CommandKeyDown != null)) {
                this.CommandKeyDown(sender, e);
            }
        }
        
        /// <summary>
        /// Raises CommandChange with a _IDockStudioEvents_CommandChangeEvent argument.
        /// </summary>
        internal void RaiseOnCommandChange(object sender, _IDockStudioEvents_CommandChangeEvent e) {
            if ((this.CommandChange != null)) {
                this.CommandChange(sender, e);
            }
        }
        
        internal void RaiseOnCommandHighlight(object sender, _IDockStudioEvents_CommandHighlightEvent e) {
            if ((this.CommandHighlight != null)) {
                this.CommandHighlight(sender, e);
            }
        }
        
        /// <summary>
        /// Raises CommandClick, which is kept apart from SystemCommandClick.
        /// </summary>
        internal void RaiseOnCommandClick(object sender, _IDockStudioEvents_CommandClickEvent e) {
            if ((this.CommandClick != null)) {
                this.CommandClick(sender, e);
            }
        }
        
        internal void RaiseOnCommandBarHide(object sender, _IDockStudioEvents_CommandBarHideEvent e) {
            if ((this.CommandBarHide != null)) {
                this.CommandBarHide(sender, e);
            }
        }
        
        /// <summary>
        /// Before-hide notification for a command bar, paired with RaiseOnCommandBarHide just
        /// above.
        /// </summary>
        internal void RaiseOnCommandBarHiding(object sender, _IDockStudioEvents_CommandBarHidingEvent e) {
            if ((this.CommandBarHiding != null)) {
                this.CommandBarHiding(sender, e);
            }
        }
        
        /// <summary>
        /// Document window deactivation. The activate and deactivate raisers for document and dock
        /// windows are four independent methods with no shared state.
        /// </summary>
        internal void RaiseOnDocumentWindowDeactivate(object sender, _IDockStudioEvents_DocumentWindowDeactivateEvent e) {
            if ((this.DocumentWindowDeactivate != null)) {
                this.DocumentWindowDeactivate(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowActivate(object sender, _IDockStudioEvents_DocumentWindowActivateEvent e) {
            if ((this.DocumentWindowActivate != null)) {
                this.DocumentWindowActivate(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowDeactivate(object sender, _IDockStudioEvents_DockWindowDeactivateEvent e) {
            if ((this.DockWindowDeactivate != null)) {
                this.DockWindowDeactivate(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowActivate(object sender, _IDockStudioEvents_DockWindowActivateEvent e) {
            if ((this.DockWindowActivate != null)) {
                this.DockWindowActivate(sender, e);
            }
        }
        
        internal void RaiseOnDocumentWindowHide(object sender, _IDockStudioEvents_DocumentWindowHideEvent e) {
            if ((this.DocumentWindowHide != null)) {
                this.DocumentWindowHide(sender, e);
            }
        }
        
        /// <summary>
        /// Raises the before-hide notification for a document window, paired with
        /// RaiseOnDocumentWindowHide.
        /// </summary>
        internal void RaiseOnDocumentWindowHiding(object sender, _IDockStudioEvents_DocumentWindowHidingEvent e) {
            if ((this.DocumentWindowHiding != null)) {
                this.DocumentWindowHiding(sender, e);
            }
        }
        
        /// <summary>
        /// Forwards a plain EventArgs, since ClientResize is declared with System.EventHandler. It
        /// is unrelated to Control's own Resize event for this wrapper.
        /// </summary>
        internal void RaiseOnClientResize(object sender, System.EventArgs e) {
            if ((this.ClientResize != null)) {
                this.ClientResize(sender, e);
            }
        }
        
        internal void RaiseOnDockWindowHide(object sender, _IDockStudioEvents_DockWindowHideEvent e) {
            if ((this.DockWindowHide != null)) {
                this.DockWindowHide(sender, e);
            }
        }
        
        /// <summary>
        /// The class's DefaultEvent attribute names DockWindowHiding, so in the forms designer this
        /// is the event whose handler is created when the control is double-clicked.
        /// </summary>
        internal void RaiseOnDockWindowHiding(object sender, _IDockStudioEvents_DockWindowHidingEvent e) {
            if ((this.DockWindowHiding != null)) {
                this.DockWindowHiding(sender, e);
            }
        }
    }
}
