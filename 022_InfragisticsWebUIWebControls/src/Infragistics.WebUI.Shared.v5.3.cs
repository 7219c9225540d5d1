/*
 * Provides an abstract base for web controls that keep their properties in ViewState, rebuild
 * state from XML posted back by the browser, and share a style repository with other controls on
 * the page. Property getters read ViewState through typed GetValue overloads that fall back to
 * defaults, and SetValue writes ViewState and then calls an OnPropertyChange hook. Sub-objects
 * keyed by string live in a Hashtable and are saved as Pair arrays beside the control's own
 * ViewState. The style repository is created in OnInit, released at the end of OnPreRender, and
 * notified once more from Render through a kept reference. On postback, OnLoadPostData parses the
 * posted XML, and OnRaisePostDataChangedEvent later receives the event list built from it.
 */
namespace Infragistics.WebUI.WebControls {
    using Infragistics.WebUI.Design;
    using Infragistics.WebUI.Shared;
    using Infragistics.WebUI.Shared.Util;
    using Microsoft.Win32;
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Collections;
    using System.Collections.Specialized;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.Design;
    using System.Xml;
    using System.Drawing.Design;
    using System.Reflection;
    using System.Drawing;
    using System.Resources;
    using System.Text;

    [Infragistics.WebUI.Shared.NetAdvantageLicense()]
    [LicenseProvider(typeof(Infragistics.WebUI.Shared.UltraLicenseProvider))]
    public abstract class SmartWebControl : WebControlBase, IPostBackDataHandler, IPostBackEventHandler, 
        Infragistics.WebUI.Design.IGetClientSideEvents, Infragistics.WebUI.Shared.IUltraLicensedComponent
    {
        /// <summary>
        /// Carries the name of a requested designer event; EventName is a public field so one
        /// instance can be refilled for each request.
        /// </summary>
        internal class RequestEventArgs : EventArgs
        {
            public RequestEventArgs(string eventName)
            {
                this.EventName = eventName;
            }
            public string EventName;
        }
        // ======================================================================= 
        private sealed class DesignerRequestXmlReader : XmlTextReader
        {
            // -------------------------------------------------------------------
            public DesignerRequestXmlReader(SmartWebControl respondent, string xmlStr)
                : 
                base( new System.IO.StringReader(xmlStr) )
            {
                this.XmlResolver = null;
                this.respondent = respondent;
                // Every Event element the reader meets reuses this one args object, with EventName
                // overwritten before each dispatch.
                this.reusableArgs = new RequestEventArgs("");//can reuse because consumers handlers deal with args immediately, can't call from derived yet!
                //these objects are equal ref's but = equality (because of the nametabe)
                this.eventAtom  = base.NameTable.Add("Event");
                this.nameAtom   = base.NameTable.Add("name");
            }
            // -------------------------------------------------------------------
            public override bool Read()
            {
                // The check for an Event element runs after the base read has moved to the next
                // node, so each element is examined exactly once while the reader walks the whole
                // string.
                bool r = base.Read();
                // Elements without attributes are skipped, and GetAttribute yields null when there
                // is no name attribute, which OnAction then ignores.
                if (LocalName == eventAtom && HasAttributes)
                    OnAction(GetAttribute(nameAtom));
                return r;;
            }
            // -------------------------------------------------------------------
            internal event ActionEventHandler Action;
            
            // -------------------------------------------------------------------
            private void OnAction(string nameOfRequestedEvent)
            {
                if (null != nameOfRequestedEvent)
                {
                    reusableArgs.EventName = nameOfRequestedEvent;
                    // Init, Load and PreRender are routed to the owning control's own lifecycle
                    // methods; any other name goes to Action subscribers, and with none it is
                    // dropped.
                    if ("Init".CompareTo(nameOfRequestedEvent) == 0)
                        respondent.OnInit(reusableArgs);
                    else if ("Load".CompareTo(nameOfRequestedEvent) == 0)
                        respondent.OnLoad(reusableArgs);
                    else if ("PreRender".CompareTo(nameOfRequestedEvent) == 0)
                        respondent.OnPreRender(reusableArgs);
                    else if (Action != null)
                        Action(this, reusableArgs);
                }
            }
            // -------------------------------------------------------------------
            private SmartWebControl respondent;
            private RequestEventArgs reusableArgs;
            private string eventAtom;
            private string nameAtom;
        }
        // ======================================================================= 

        internal delegate void ActionEventHandler( object sender, RequestEventArgs args );

        /// <summary>
        /// ViewState key that holds JavaScriptFileName.
        /// </summary>
        private const string JavaScriptFileNameId = "js1";
        /// <summary>
        /// ViewState key that holds JavaScriptFileNameCommon.
        /// </summary>
        private const string JavaScriptFileNameCommonId = "jsc2";
		/// <summary>
		/// Default for JavaScriptFileNameCommon; the DefaultValue attribute, the getter fallback
		/// and ShouldSerializeJavaScriptFileNameCommon all use it.
		/// </summary>
		protected const string defaultJavaScriptFileNameCommon = "/ig_common/20053/scripts/ig_shared.js";
		/// <summary>
		/// Key of the client events sub-object in the sub-object table and in saved ViewState.
		/// </summary>
		protected const string  ClientEventsId = "ClientEvents";

        /// <summary>
        /// Derived controls set these defaults; the getters return them when ViewState has no
        /// value, and the ShouldSerialize methods compare against them.
        /// </summary>
        protected string defaultJavaScriptFileName = "";
        protected string defaultStyleSheetFileName = "";
        /// <summary>
        /// When left empty, OnPreRender uses the control's type name as the script registration
        /// key.
        /// </summary>
        protected string clientScriptRegisterKey = string.Empty;

        /// <summary>
        /// Backing reference for the repository; it is kept after release so Render can still
        /// notify it.
        /// </summary>
        private StyleRepository styleRepoRef;

        /// <summary>
        /// The getter yields null once the repository is released, and the setter treats null as a
        /// release rather than clearing the reference. After a release, later non-null values are
        /// ignored until styleRepoReleased is reset, as OnInit does in design mode.
        /// </summary>
        private StyleRepository styleRepo
        {
            get { return styleRepoReleased == false ? styleRepoRef : null; }
            set
            {
                if (styleRepoReleased)
                    return;
                if (value != null)
                {
                    styleRepoRef = value;
                }
                else
                    styleRepoReleased = true;
            }
        }

        /// <summary>
        /// Lifts the release flag for the duration of the call so the getter returns the kept
        /// reference. It then restores the flag, and drops the reference if it had been released,
        /// so the repository is notified once after OnPreRender released it.
        /// </summary>
        private void NotifyStyleRepositoryOfRender()
        {
            bool oldRef = styleRepoReleased;
            styleRepoReleased = false;
            styleRepo.NotifyOfRender(this);
            styleRepoReleased = oldRef;
            if (oldRef)
                styleRepoRef = null;
        }

        /// <summary>
        /// Created lazily by EnsureRenderer; it stays null unless a derived class overrides
        /// CreateRenderer.
        /// </summary>
        protected SmartRenderer renderer = null;

        private bool styleRepoReleased;

        private ParsedStyleCollection parsedStyles = null;

        /// <summary>
        /// Filled while posted XML is parsed in OnLoadPostData, then handed to
        /// OnRaisePostDataChangedEvent.
        /// </summary>
        private ArrayList _eventList = null;
        
        /// <summary>
        /// Raw posted string from the ClientID + "_Data" field before URL decoding.
        /// </summary>
        private string _value = null;

        /// <summary>
        /// Sub-objects keyed by type ID; it is created on the first SetSubObject and stays null
        /// until then.
        /// </summary>
        private Hashtable subObjects;

        // The license for the control
        private UltraLicense license = null;

        /// <summary>
        /// LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        /// construction fails without one.
        /// </summary>
        public SmartWebControl()
            : base()
        {            
            // Get the license
            this.license = LicenseManager.Validate(typeof(SmartWebControl), this) as UltraLicense;
        
        }

        [EditorAttribute(typeof(UrlEditor), typeof(UITypeEditor))]
        [LocalizedCategory("LC_DirectoriesAndFiles"), LocalizedDescription("LD_SmartWebControl_P_StyleSheetFileName")]
        public virtual string StyleSheetFileName
        {
            get
            {
                // Stored under the key "CssFile" rather than under the property name.
                return GetValue("CssFile", defaultStyleSheetFileName);
            }
            set
            {
                SetValue("CssFile", value);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        protected virtual bool ShouldSerializeStyleSheetFileName()
        {
            // The comparison ignores case, so a value that differs from the default only in letter
            // case is not serialized.
            return string.Compare(this.StyleSheetFileName, defaultStyleSheetFileName, true) != 0;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetStyleSheetFileName()
        {
            this.StyleSheetFileName = defaultStyleSheetFileName;
            // Tells the designer the property changed after it is set back to its default.
            UpdateDesigner("StyleSheetFileName");
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ParsedStyleCollection ParsedStyles
        {
            get
            {
                return this.parsedStyles;
            }
            set
            {
                this.parsedStyles = value;
            }

        }

        #region IGetClientSideEvents inteface
        string Infragistics.WebUI.Design.IGetClientSideEvents.GetClientSideControlName()
        {
            return this.ID;
        }

        /// <summary>
        /// Returns the client side events object of the control, creating it when needed.
        /// </summary>
        /// <returns></returns>
        object Infragistics.WebUI.Design.IGetClientSideEvents.GetClientSideEvents()
        {
            // Looks up an existing events object first and falls back to CreateSubObject only when
            // none is stored.
            SmartClientEvents evts = this.GetSubObject(ClientEventsId) as SmartClientEvents;
            if (evts == null)
                evts = (SmartClientEvents)this.CreateSubObject(ClientEventsId);
            return evts;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        protected bool ShouldSerializeClientEvents()
        {
            // Checks only an existing object, so asking whether to serialize never creates one; an
            // empty or absent object is not serialized.
            SmartClientEvents evts = this.GetSubObject(ClientEventsId) as SmartClientEvents;
            return evts != null && evts.IsEmpty == false;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetClientEvents()
        {
            SmartClientEvents evts = this.GetSubObject(ClientEventsId) as SmartClientEvents;
            // With no events object there is nothing to reset and the designer is not notified.
            if (evts == null)
                return;
            evts.Reset();
            UpdateDesigner(ClientEventsId);
        }
        #endregion

        #region IUltraLicensedComponent inteface

        UltraLicense IUltraLicensedComponent.License
        {
            get { return this.license; }
        }

        #endregion IUltraLicensedComponent inteface


        [LocalizedCategory("LC_DirectoriesAndFiles"), LocalizedDescription("LD_SmartWebControl_P_JavaScriptFileName")]
        public virtual string JavaScriptFileName
        {
            get
            {
                return GetValue(JavaScriptFileNameId, defaultJavaScriptFileName);
            }
            set
            {
                SetValue(JavaScriptFileNameId, value);
            }
        }

        [DefaultValue(defaultJavaScriptFileNameCommon)]
        [LocalizedCategory("LC_DirectoriesAndFiles"), LocalizedDescription("LD_SmartWebControl_P_JavaScriptFileNameCommon")]
        public virtual string JavaScriptFileNameCommon
        {
            get
            {
                return GetValue(JavaScriptFileNameCommonId, defaultJavaScriptFileNameCommon);
            }
            set
            {
                SetValue(JavaScriptFileNameCommonId, value);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        protected virtual bool ShouldSerializeJavaScriptFileName()
        {
            return string.Compare(this.JavaScriptFileName, defaultJavaScriptFileName, true) != 0;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ResetJavaScriptFileName()
        {
            this.JavaScriptFileName = defaultJavaScriptFileName;
            UpdateDesigner("JavaScriptFileName");
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        protected virtual bool ShouldSerializeJavaScriptFileNameCommon()
        {
            // Case-insensitive, like the other file name checks.
            return string.Compare(defaultJavaScriptFileNameCommon, this.JavaScriptFileNameCommon, true) != 0;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ResetJavaScriptFileNameCommon()
        {
            this.JavaScriptFileNameCommon = defaultJavaScriptFileNameCommon;
            UpdateDesigner("JavaScriptFileNameCommon");
        }

        /// <summary>
        /// Because the base CreateRenderer returns null, each call tries again while renderer is
        /// still null.
        /// </summary>
        protected void EnsureRenderer()
        {
            if (renderer == null)
                renderer = this.CreateRenderer();
        }

        protected virtual SmartRenderer CreateRenderer()
        {
            return null;
        }

        /// <summary>
        /// In design mode the writer gets a StringBuilder to gather design styles; otherwise the
        /// style repository is told that this control is rendering before RenderContents runs.
        /// </summary>
        protected override void Render(HtmlTextWriter writer)
        {
            SmartHtmlTextWriter shtw = new SmartHtmlTextWriter(writer);
            if (this.IsDesignMode)
                shtw.designStyles = new StringBuilder();
            else
            {
                NotifyStyleRepositoryOfRender();
            }
            // call RenderContents function
            this.RenderContents(shtw);
        }

        /// <summary>
        /// Each overload returns def when the ViewState key is missing. The typed overloads also
        /// return def when the stored value has another type, so "5" stored as a string read
        /// through the int overload gives def.
        /// </summary>
        protected internal virtual object GetValue(string id, object def)
        {
            object v = ViewState[id];

            return v == null ? def : v;
        }

        protected virtual string GetValue(string id, string def)
        {
            object v = ViewState[id];
            // A stored value that is not a string is treated as missing.
            return v as string ?? def;
        }

        protected virtual int GetValue(string id, int def)
        {
            object v = ViewState[id];
            return v is int ? (int)v : def;
        }

        protected virtual double GetValue(string id, double def)
        {
            object v = ViewState[id];
            return v is double ? (double)v : def;
        }

        protected virtual bool GetValue(string id, bool def)
        {
            object v = ViewState[id];
            return v is bool ? (bool)v : def;
        }

        protected virtual DateTime GetValue(string id, DateTime def)
        {
            object v = ViewState[id];
            return v is DateTime ? (DateTime)v : def;
        }

        protected virtual SmartDate GetValue(string id, SmartDate def)
        {
            object v = ViewState[id];
            return v is SmartDate ? (SmartDate)v : def;
        }

        protected virtual Color GetValue(string id, Color def)
        {
            object v = ViewState[id];
            return v is Color ? (Color)v : def;
        }

        /// <summary>
        /// Returns null once the repository has been released, for example after OnPreRender.
        /// </summary>
        protected internal StyleRepository Styles { get { return styleRepo; } }

        /// <summary>
        /// Acts only on an actual change. Outside design mode, becoming visible creates and
        /// registers a repository, and hiding unregisters this control and releases the repository.
        /// </summary>
        public override bool Visible
        {
            get { return base.Visible; }
            set
            {
                if (this.Visible != value)
                {
                    if (this.IsDesignMode == false)
                        if (value)
                        {
                            styleRepo = StyleRepository.Create();
                            styleRepo.RegisterControl(this);
                        }
                        else if (styleRepo != null)
                        {
                            styleRepo.UnregisterControl(this,false);
                            styleRepo = null;
                        }
                    base.Visible = value;
                }
            }
        }

        /// <summary>
        /// The numeric ID becomes the ViewState key as text, so 12 is stored under "12"; the hook
        /// then receives the original number.
        /// </summary>
        protected virtual void SetValue(long id, object value)
        {
            ViewState[id.ToString()] = value;
            OnPropertyChange(id, value);
        }

        /// <summary>
        /// Stores the specified property name and value to the ViewState collection and fires change event.
        /// </summary>
        /// <param name="id">String, representing the proprty name</param>
        /// <param name="value">The value to be stored</param>
        public virtual void SetValue(string id, object value)
        {
            // The change hook runs after the value is written, so overrides that read ViewState
            // see the new value.
            ViewState[id] = value;
            OnPropertyChange(id, value);
        }

        /// <summary>
        /// A virtual function which is called after the property value has been set. The function is called with the actual ID of the changed property.
        /// </summary>
        /// <param name="id">Long representing the changed property</param>
        /// <param name="newValue">New value of the property</param>
        protected virtual void OnPropertyChange(long id, object newValue)
        {} 

        /// <summary>
        /// A virtual function which is called after the property value has been set. The function is called with the name of the changed property.
        /// </summary>
        /// <param name="id">String representing the changed property</param>
        /// <param name="newValue">New value of the property</param>
        protected virtual void OnPropertyChange(string id, object newValue)
        {}

        /// <summary>
        /// Used to get a css class name prefix, which represents the control.
        /// </summary>
        protected virtual string ControlPrefix
        {
            get
            {
                return string.Empty;
            }
        }
        /// <summary>
        /// Initializes a style, created for a property of the control.
        /// </summary>
        /// <param name="StylePropertyId">Property name</param>
        /// <param name="styleRef">Style reference to take care of</param>
        protected void InitializeStyle(string StylePropertyId, Style styleRef)
        {
            // The default CSS class is the prefix plus the property name with every "Style"
            // removed; with prefix "Grid", "HeaderStyle" becomes "GridHeader".
            styleRef.internalClassDefault = ControlPrefix + StylePropertyId.Replace("Style", string.Empty);
            // Links the style to this control and property name so designer changes can be traced
            // to it.
            styleRef.SetDesignerOwner(this, StylePropertyId);
        }


        /// <summary>
        /// Clears every stored property, then resets each sub-object that is a WebObjectBase; other
        /// sub-objects keep their state.
        /// </summary>
        public override void Reset()
        {
            if (this.ViewState != null)
                this.ViewState.Clear();
            if (this.subObjects != null && this.subObjects.Count > 0)
            {
                WebObjectBase wb;
                foreach (IStateManager s in this.subObjects.Values)
                {
                    wb = s as WebObjectBase;
                    if (wb != null)
                        wb.Reset();
                }
            }
        }

        public void RaisePostBackEvent(string eventArgument)
        {
            OnRaisePostBackEvent(eventArgument);
        }

        protected virtual void OnRaisePostBackEvent(string eventArgument)
        {
        }

        /// <summary>
        /// Under the IPostBackDataHandler contract, returning true makes the page call
        /// RaisePostDataChangedEvent later in the request.
        /// </summary>
        public bool LoadPostData(string postDataKey, NameValueCollection values)
        {
            return OnLoadPostData(postDataKey, values);
        }

        protected virtual bool OnLoadPostData(string postDataKey, NameValueCollection values)
        {
            // The browser posts state in a field named after the client ID; for ClientID "grid1"
            // that is "grid1_Data".
            _value = values[this.ClientID + "_Data"];
            bool loaded = _value != null && _value.Length != 0;
            if (loaded)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.XmlResolver = null;
                string decodedValue = null;
                try
                {
                    // Decodes with the system default encoding and trims surrounding whitespace
                    // before the string is parsed as XML.
                    decodedValue = HttpUtility.UrlDecode(_value, System.Text.Encoding.Default).Trim();

					// After one round of decoding, a remaining "%252B" sequence becomes "%2B".
					decodedValue = decodedValue.Replace("%252B", "%2B");

                    xmlDoc.LoadXml(decodedValue);
                }
                catch (Exception)
                {
                    // A string that cannot be decoded or parsed makes the method report no change
                    // instead of throwing.
                    loaded = false;
                }

                XmlNode aNode = null;
                // Only the children of the document's first node are processed; each one is passed
                // to OnLoadPostControlState with this control as the target.
                if (xmlDoc.HasChildNodes
                    &&
                    xmlDoc.FirstChild.HasChildNodes)
                    aNode = xmlDoc.FirstChild.FirstChild;
                if (aNode != null)
                {
                    // A new list is started for each post, and all the nodes add their events to
                    // it.
                    _eventList = new ArrayList();
                    do
                    {
                        this.OnLoadPostControlState(aNode,
                                                    this,
                                                    _eventList);
                        aNode = aNode.NextSibling;
                    } while (aNode != null);
                }
            }
            else if (this.IsDesignMode)
            {
                // check in the post data, if there is xml in it,
                // this happens usually if the webcontrol is inside a usercontrol
                string designerPostData = values[this.ClientID + "_Design"];
                if (designerPostData != null)
                {
                    // In design mode, designer requests arrive in a "_Design" field, and reading
                    // the whole string through the special reader runs the lifecycle methods or
                    // Action handlers it names.
                    XmlTextReader xr = new DesignerRequestXmlReader(this, designerPostData);

                    // The empty loop only drives the reader to the end, because dispatch happens
                    // inside Read.
                    do { } while (xr.Read());
                }
            }

            return loaded;
        }

        /// <summary>
        /// Copies each attribute onto the target property of the same name, matched without regard
        /// to case. Attributes with no matching property, or whose property accepts neither a
        /// string conversion nor object, are skipped.
        /// </summary>
        protected virtual void OnLoadPostControlState(XmlNode xmlNode, object targetObject, ArrayList eventList)
        {
            if (xmlNode != null && targetObject != null)
            {
                // we know that the attribute name
                // in the client data represent
                // a property of the control
                // i.e. we can find it by name

                object val = null;
                foreach (XmlAttribute attr in xmlNode.Attributes)
                {
                    PropertyDescriptor pd =
                        TypeDescriptor.GetProperties(targetObject).Find(attr.Name, true);
                    if (pd != null)
                    {
                        bool convertFromStringExists = pd.Converter.CanConvertFrom(typeof(string));
                        bool pdIsObject = (pd.PropertyType == typeof(object));                            
                        if (convertFromStringExists || pdIsObject)
                        {
                            // The value is URL-decoded again, and the decoded string is either
                            // converted by the property's converter or, for an object-typed
                            // property, stored as the string itself.
                            val = HttpUtility.UrlDecode(attr.Value, System.Text.Encoding.Default);
                            if (convertFromStringExists)
                                val = pd.Converter.ConvertFromString((string)val);
                            pd.SetValue(targetObject, val);
                        }
                    }
                }

                // call the OnLoadPostStateItem handler
                // only for the 'StateItems' node
                // for further granmatical parsing
                // of the client data
                XmlNode xmlSibling;
                // The search starts at the given node itself and walks its following siblings;
                // only the first node named StateItems has its children passed on.
                for (xmlSibling = xmlNode; xmlSibling != null; xmlSibling = xmlSibling.NextSibling)
                {
                    if (xmlSibling.Name == "StateItems")
                    {
                        foreach (XmlNode aNode in xmlSibling.ChildNodes)
                        {
                            this.OnLoadPostStateItem(aNode, eventList);
                        }
                        break;
                    }
                }
            }
        }

        protected virtual void OnLoadPostStateItem(XmlNode xmlNode, ArrayList eventList)
        {
        }

        public virtual void RaisePostDataChangedEvent()
        {
            // Passes the list filled during OnLoadPostData; it is null if no posted XML has been
            // processed yet.
            this.OnRaisePostDataChangedEvent(_eventList);
        }

        public virtual void OnRaisePostDataChangedEvent(ArrayList eventList)
        {
        }

        protected Hashtable SubObjects
        {
            get
            {
                return subObjects;
            }

        }
        protected virtual IStateManager CreateSubObject(string typeID)
        {
            return null;
        }

        protected object GetSubObject(string id)
        {
            if (subObjects == null)
                return null;

            return subObjects[id];
        }

        /// <summary>
        /// Replaces any object already under the same ID. When the control is already tracking, the
        /// new object starts tracking at once so its later changes reach SaveViewState.
        /// </summary>
        protected virtual void SetSubObject(string id, IStateManager stateMgr)
        {
            if (subObjects == null)
                subObjects = new Hashtable();

            subObjects[id] = stateMgr;
            if (IsTrackingViewState)
                stateMgr.TrackViewState();
        }

        /// <summary>
        /// An array is expected to hold Pairs from SaveViewState: "this" restores the control's own
        /// state, and any other ID creates a sub-object through CreateSubObject and loads its state
        /// into it. Matching is by ID, so the order of the pairs does not matter; any other state
        /// goes straight to the base.
        /// </summary>
        protected override void LoadViewState(object savedState)
        {
            if (savedState is object[])
            {
                Pair[] pairs = savedState as Pair[];

                foreach (Pair loadPair in pairs)
                {
                    if (loadPair != null)
                    {
                        string typeID = (string)loadPair.First;
                        if (typeID != null)
                        {
                            if (typeID == "this")
                                base.LoadViewState(loadPair.Second);
                            else
                            {
                                IStateManager sm = this.CreateSubObject(typeID);
                                if (sm != null)
                                    sm.LoadViewState(loadPair.Second);
                            }
                        }
                    }
                }
                return;
            }
            base.LoadViewState(savedState);
        }

        /// <summary>
        /// With sub-objects present, the result is a Pair array whose slot 0 holds the control's
        /// own state, followed by one slot for each sub-object that saved something. With 2
        /// sub-objects, base state present and both saving, 3 pairs are returned as they are. If
        /// one sub-object saves nothing, the 2 filled pairs are copied into a 2-element array.
        /// </summary>
        protected override object SaveViewState()
        {
            // base has own simplification of empty state arrays back to null
            object baseState = base.SaveViewState();
            int subObjCount = subObjects != null ? subObjects.Count : 0;
            if (subObjCount > 0)
            {
                int goodPairs = 0;
                int valsIdx = 0;
                object[] savedArray = null;
                foreach (string typeID in subObjects.Keys)
                {
                    IStateManager sm = subObjects[typeID] as IStateManager;
                    if (sm != null)
                    {
                        object stateVals = sm.SaveViewState();
                        if (stateVals != null)
                        {
                            if (savedArray == null)
                            {
                                // One slot is reserved for the base state plus one per sub-object,
                                // so valsIdx cannot run past the end.
                                savedArray = new Pair[subObjCount + 1];
                                if (baseState != null)
                                {
                                    savedArray[0] = new Pair("this", baseState);
                                    ++goodPairs;
                                }
                            }
                            // The pre-increment leaves slot 0 to the base state, so sub-object
                            // pairs start at index 1.
                            savedArray[++valsIdx] = new Pair(typeID, stateVals);
                            ++goodPairs;
                        }
                    }
                }

                // When no sub-object saved anything, the plain base state is returned, which
                // LoadViewState sends straight to the base.
                if (valsIdx == 0)
                    return baseState;

                if (goodPairs == subObjCount + 1)
                    return savedArray;

                // Gaps can only be slot 0, when the base state is null, or unused trailing slots,
                // so copying the non-null entries in order keeps every pair.
                object[] compList = new Pair[goodPairs];
                int off = 0;
                for (int ii = 0; ii <= subObjCount; ii++)
                {
                    if (off >= goodPairs)
                        break;
                    if (savedArray[ii] != null)
                        compList[off++] = savedArray[ii];

                }
                return compList;
            }

            return baseState;			
        }


        /// <summary>
        /// Sub-objects start tracking together with the control so changes made after this point
        /// are saved.
        /// </summary>
        protected override void TrackViewState()
        {
            base.TrackViewState();
            if (subObjects != null && subObjects.Count > 0)
            {
                foreach (IStateManager sm in subObjects.Values)
                {
                    sm.TrackViewState();
                }
            }
        }

        /// <summary>
        /// Marks every existing key dirty so SaveViewState includes values set before tracking
        /// began.
        /// </summary>
        internal void SetViewStateDirty()
        {
            ICollection keys = ViewState.Keys;
            foreach (string stateKey in keys)
                ViewState.SetItemDirty(stateKey, true);
        }

        protected override void OnInit(EventArgs e)
        {
            // In design mode the release flag is cleared so the repository setter will accept a
            // new instance.
            if (IsDesignMode)
				styleRepoReleased = false;                

			if (styleRepo == null)
            	styleRepo = StyleRepository.Create();                
				
			
            // Registration happens before the base OnInit raises the Init event.
            styleRepo.RegisterControl(this);
            base.OnInit(e);
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender (e);

			// These registrations make the page call RaisePostBackEvent and LoadPostData for this
			// control on the next postback.
			Page.RegisterRequiresRaiseEvent(this);
			Page.RegisterRequiresPostBack(this);
			Page.GetPostBackEventReference(this);

            if (StyleSheetFileName != null && StyleSheetFileName.Length > 0)
            {
                // The path is split at its last segment so only the directory is resolved;
                // "styles/grid.css" gives the file "grid.css" and the directory "styles/".
                string[] path = StyleSheetFileName.Split('/');
                if (path.Length == 0) path = StyleSheetFileName.Split('\\');
                string fileName = path[path.Length - 1];
                string pathStr = StyleSheetFileName.Replace(fileName, "");

                string ssLink = string.Format("<link href='{0}' type='text/css' rel='stylesheet' />" ,HttpUtility.HtmlAttributeEncode(Infragistics.WebUI.Shared.Util.ClientScript.ResolveCSSDirectory(pathStr,this)  + fileName)) ;
                // The link goes into the repository's inclusions when the kept reference is set;
                // otherwise it is registered once per control type under the type name.
                if (styleRepoRef != null)
                    this.styleRepoRef.AddInclusion(ssLink);
                else
                    base.Page.RegisterClientScriptBlock(this.GetType().Name, ssLink);
            }
            
            Infragistics.WebUI.Shared.Util.ClientScript.RegisterCommonScriptResource(base.Page, JavaScriptFileNameCommon);

            // the resource name needs to be unique
            string fileNameOnly = defaultJavaScriptFileName.Split('/')[defaultJavaScriptFileName.Split('/').Length-1];
            string cslKeyUnique = clientScriptRegisterKey;
            if (cslKeyUnique == null || cslKeyUnique.Length == 0)
                cslKeyUnique = this.GetType().Name;


            Infragistics.WebUI.Shared.Util.ClientScript.ResolveAndRegisterClientScriptInclude(defaultJavaScriptFileName, string.Empty, 
                this.JavaScriptFileName, fileNameOnly, this, cslKeyUnique);

			// The renderer is created and child controls are built before the renderer's PreRender
			// runs.
			EnsureRenderer();
            this.EnsureChildControls();
            if (renderer != null)
                renderer.PreRender();

            if (styleRepo != null)
            {
                // Unregisters with true and releases the repository; the kept reference still lets
                // Render notify it through NotifyStyleRepositoryOfRender.
                styleRepo.UnregisterControl(this, true);
                styleRepo = null;
            }
        }

        protected override void OnUnload(EventArgs e)
        {
            // The getter returns null once OnPreRender has released the repository, so this
            // unregisters only when that release did not happen.
            if (styleRepo != null)
            {
                styleRepo.UnregisterControl(this, false);
                styleRepo = null;
            }
            base.OnUnload(e);
        }
    }

}
