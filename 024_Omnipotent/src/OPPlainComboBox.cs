/*
 * A text-entry combo box built on DropDownList, keeping nearly all its settings in ViewState.
 * Text, SelectedIndex and the Unselected flag work together. Setting Text looks for an exact item
 * match and either selects that item or marks the box unselected, and while Unselected is set,
 * SelectedIndex reports -1. On postback, LoadPostData reads the typed text and row index from
 * hidden fields, may add a new item if AddToList and AddItemMask allow it, and records that in
 * _new. RaisePostDataChangedEvent then raises TextChanged, SelectedIndexChanged and ItemAdded in
 * that order. SetupBrowsingEnvironment sorts the requesting browser into the _copout, _htc and
 * _frames flags. RenderContents either falls back to the plain select or writes a hidden table of
 * rows.
 */
using System;
using System.Collections.Specialized;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel.Design;
using System.Drawing;
using System.Web.UI.HtmlControls;
using System.Configuration.Install;
using System.Drawing.Design;
using Microsoft.Win32;

namespace Omnipotent
{
	[ToolboxData("<{0}:OPPlainComboBox runat=server></{0}:OPPlainComboBox>")]
	[ToolboxBitmap(typeof(OPPlainComboBox))]
    [DefaultEvent("TextChanged")]
    [Designer("Omnipotent.OPPlainDropDownDesigner, Omnipotent")]
    [LicenseProvider(typeof(OPLicenseProvider))]
    public partial class OPPlainComboBox : System.Web.UI.WebControls.DropDownList, IPostBackDataHandler
	{

        #region control settings (not overridable)
        /// <summary>
        /// Raised from RaisePostDataChangedEvent whenever the posted text differed from the current
        /// Text.
        /// </summary>
        public event System.EventHandler TextChanged;
        /// <summary>
        /// Raised only when the postback appended a new item to Items.
        /// </summary>
        public event OPItemAddedEventHandler ItemAdded;
        private string _scriptPath;
        /// <summary>
        /// Reset at the start of every LoadPostData and read by RaisePostDataChangedEvent, so an
        /// item added on an earlier postback is not reported again.
        /// </summary>
        private bool _new;
        protected virtual string _myselector { get { return "PCB"; } }
        /// <summary>
        /// Derived controls override this member, so license validation runs against their own
        /// type.
        /// </summary>
        protected internal virtual Type _rendertype { get { return typeof (OPPlainComboBox); } }
        protected virtual string _pageselector { get { return "OPPlainComboBox.htm"; } }
        protected virtual string _expirytext1 { get { string return_value = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'><p align='justify'><a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=COMBOBOX_PRODUCT_ID'>Sorry - your trial period has expired for the Omnipotent ComboBox control. However you can purchase a permanent full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p><p align='justify'><a href='mailto:feedback@control-vendor.example?subject=Feedback on ComboBox'><font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments - please click on this link to let us know how you got on.</font></a></div>"; return return_value;}}
        /// <summary>
        /// A shorter expiry notice, without links, for use at design time.
        /// </summary>
        protected internal string GetDTExpiryText()
        {
		    string return_value = "<div id='Panel1' style='font-size:10pt; font-family:Arial; background-color:LemonChiffon;border-style:Ridge;height:31px;width:362px;padding:8px'><p align='left'>Sorry - your trial period has expired for this control. Please view this form in run-time mode for further information.</p></div>";
		    return return_value;
	    }
        #endregion

        #region licensing
        /// <summary>
        /// One validated license is cached per process for this class. If Validate throws, the
        /// field stays null and the next access tries again.
        /// </summary>
        static private OPLicense _license = null;
        [Browsable(false)]
        protected internal virtual OPLicense License
        {
            get
            {
                if (_license == null)
                {
                    CheckLicense();
                }
                return _license;
            }
        }

        private void CheckLicense()
        {
            _license = (OPLicense)LicenseManager.Validate(_rendertype, this);
        }
        #endregion

        #region properties

        /// <summary>
        /// clones items from a specified control
        /// </summary>
        [Bindable(true), TypeConverter(typeof(System.Web.UI.WebControls.ValidatedControlConverter)), Category("Behavior")]
        public string CloneFrom
        {
            get
            {
                // An unset value reads as an empty string rather than null.
                object objCloneFrom = ViewState["CloneFrom"];
                if (objCloneFrom != null)
                {
                    return (string)objCloneFrom;
                }
                else
                {
                    return string.Empty;
                }
            }
            set
            {
                ViewState["CloneFrom"] = value;
            }
        }

        /// <summary>
        /// does not remove the text when the regex is invalid
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public bool FailAsText
        {
            get {return (bool)ViewState["FailAsText"];}
            set {ViewState["FailAsText"] = value;}
        }

        /// <summary>
        /// determines which key presses are allowed
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public string EntryMask
        {
            get {return (string)ViewState["EntryMask"];}
            set
            {
                // The value is compiled as a Regex first. An invalid or null pattern throws, the
                // exception is swallowed, and the previous mask stays in place.
                try
                {
                    Regex r1 = new Regex (value);
                    ViewState["EntryMask"] = value;
                }
                catch{}
            }
        }

        /// <summary>
        /// determines which items are allowed to be added to the combo text area
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public string AddItemMask
        {
            get {return (string)ViewState["AddItemMask"];}
            set
            {
                // This uses the same validation as EntryMask. LoadPostData tests this mask before
                // appending unlisted text.
                try
                {
                    Regex r1 = new Regex (value);
                    ViewState["AddItemMask"] = value;
                }
                catch{}
            }
        }

        /// <summary>
        /// gets or sets whether unrecognised items are added to the list
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public bool AddToList
        {
            // Checked by LoadPostData when the posted index lies outside Items.
            get {return (bool)ViewState["AddToList"];}
            set {ViewState["AddToList"] = value;}
        }

        /// <summary>
        /// gets or sets whether the selected item in the drop down box moves alphabetically with the keyboard
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public bool AlphaSort
        {
            get {return (bool)ViewState["AlphaSort"];}
            set {ViewState["AlphaSort"] = value;}
        }

        /// <summary>
        /// gets or sets whether free input is permitted in the text area
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public OPEditBehaviour EditBehaviour
        {
            get {return (OPEditBehaviour)ViewState["EditBehaviour"];}
            set {ViewState["EditBehaviour"] = value;}
        }

        /// <summary>
        /// gets or sets wehther the items in the drop down drop are displayed as boxed or plain
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public OPDropBehaviour DropBehaviour
        {
            get {return (OPDropBehaviour)ViewState["DropBehaviour"];}
            set {ViewState["DropBehaviour"] = value;}
        }

        /// <summary>
        /// gets or sets whether the box automatically completes partial entries
        /// </summary>
        [Bindable(true), Category("Behavior")]
        public bool AutoComplete
        {
            get {return (bool)ViewState["AutoComplete"];}
            set {ViewState["AutoComplete"] = value;}
        }

        /// <summary>
        /// gets or sets wehther the drop down box appears above or below the text field
        /// </summary>
        [Bindable(true), Category("Appearance")]
        public OPDropDirection DropDirection
        {
            get {return (OPDropDirection)ViewState["DropDirection"];}
            set {ViewState["DropDirection"] = value;}
        }

        /// <summary>
        /// gets or sets the item which will always appear at the head of the list
        /// </summary>
        [Bindable(true), Category("Appearance")]
        public string InitialItem
        {
            get {return (string)ViewState["InitialItem"];}
            set {ViewState["InitialItem"] = value;}
        }

        /// <summary>
        /// gets or sets whether the displayed item is selected
        /// </summary>
        [Bindable(true), Category("Behavior"), RefreshProperties(RefreshProperties.All)]
        public bool Unselected
        {
            // When true, the base selection is hidden: SelectedIndex reports -1 and Text falls
            // back to the stored string.
            get {return (bool)ViewState["Unselected"];}
            set {ViewState["Unselected"] = value;}
        }

        public override string SelectedValue
        {
            get {return base.SelectedValue;}
            set
            {
                // Assigning a non-null value clears Unselected, so the base selection becomes
                // visible again; null leaves the flag as it was.
                if (value != null)
                {
                    Unselected = false;
                }
                base.SelectedValue = value;
            }
        }

        public override int SelectedIndex
        {
            get
            {
                // The base control may still hold a selected item, but it is reported as none.
                if (Unselected == true) {return -1;}
                return base.SelectedIndex;
            }
            set
            {
                // Both -1 and an empty Items list mark the box unselected. The value is still
                // passed on to the base.
                if (value == -1 || Items.Count == 0)
                {
                    Unselected = true;
                }
                else
                {
                    Unselected = false;
                }
                base.SelectedIndex = value;
            }
        }

        public override ListItem SelectedItem
        {
            get
            {
                // With no selection, the current free text is wrapped in a new ListItem that does
                // not belong to Items.
                if (this.SelectedIndex > -1)
                {
                    return base.SelectedItem;
                }
                else
                {
                    return new ListItem(Text);
                }
            }
        }

        [Bindable(true), Category("Behavior"), RefreshProperties(RefreshProperties.All)]
        public virtual string Text
        {
            get
            {
                // When an item is selected, Text is that item's text; otherwise it is the last
                // string stored in ViewState.
                if (SelectedIndex > -1)
                {
                    return this.SelectedItem.ToString();
                }
                else
                {
                    return (string)ViewState["Text"];
                }
            }
            set
            {
                // The string is stored even when it matches an item, so the free-text fallback
                // always holds the last assigned value.
                ViewState["Text"] = value;
                int searchindex = -1;
                // The match is exact and case-sensitive, and the first match wins. For example,
                // with Items "Red" and "Blue", "Blue" selects index 1, while "blue" gives -1 and
                // sets Unselected.
                for (int n=0; n<Items.Count; n++)
                {
                    if (Items[n].Text == value)
                    {
                        searchindex = n;
                        break;
                    }
                }
                if (searchindex == -1)
                {
                    Unselected = true;
                }
                else
                {
                    Unselected = false;
                }
                // This goes to the base setter directly, since Unselected has already been decided
                // above.
                base.SelectedIndex = searchindex;
            }
        }

        [Bindable(true), Category("Appearance")]
        public Unit DropHeight
        {
            get {return (Unit)ViewState["DropHeight"];}
            set {ViewState["DropHeight"] = value;}
        }

        [Bindable(true), Category("Appearance")]
        public Unit DropWidth
        {
            get
            {
                // A stored value is returned only when it really is a Unit.
                if (ViewState["DropWidth"].GetType() == typeof(Unit))
                {
                    return (Unit)ViewState["DropWidth"];
                }
                else
                {
                    // work around for designer serialisation bug
                    return Unit.Empty;
                }
            }
            set {ViewState["DropWidth"] = value;}
        }

        [Category("Appearance"), ReadOnly(true)]
        public Unit TextWidth
        {
            get {return (Unit)ViewState["TextWidth"];}
            set {ViewState["TextWidth"] = value;}
        }

        [Category("Appearance"), ReadOnly(true)]
        public Unit TextHeight
        {
            get {return (Unit)ViewState["TextHeight"];}
            set {ViewState["TextHeight"] = value;}
        }

        public override Unit Width
        {
            get {return base.Width;}
            set
            {
                base.Width = value;
                // Clearing Width resets TextWidth to 119 pixels through the int-to-Unit
                // conversion.
                if (value.IsEmpty == true)
                {
                    TextWidth = (Unit)119;
                }
            }
        }
        #endregion

        #region interface implimentation

        #region IPostBackDataHandler Members
        public virtual bool LoadPostData(string postDataKey, NameValueCollection values)
        {
            _new = false;
            // The typed text arrives in a hidden field named "_" plus the ClientID, and the
            // chosen row index in one named "_*" plus the same; both must match what the client
            // script posts.
            string submittedtext = values["_" + ClientID];
            // The sentinel "~~none" or a missing field means no change, so the method returns
            // false.
            if (! (submittedtext == "~~none" || submittedtext == null))
            {
                int submittedindex = int.Parse(values["_*" + ClientID]);
                // Identical text returns false even if the posted index differs.
                if (submittedtext != Text)
                {
                    // Assigning Text first selects a matching item or marks the box unselected;
                    // the posted index then refines that choice.
                    Text = submittedtext;
                    // An index outside Items means the text was typed rather than picked. An empty
                    // AddItemMask accepts everything. For example, with the mask ^\d+$, "42" is
                    // appended, while "abc" stays as unselected free text.
                    if (submittedindex >= Items.Count || submittedindex < 0)
                    {
                        if (AddToList)
                        {
                            if (AddItemMask == "" || Regex.IsMatch(submittedtext, AddItemMask))
                            {
                                Items.Add(submittedtext);
                                // The new item is last, hence Count-1. _new makes
                                // RaisePostDataChangedEvent raise ItemAdded.
                                SelectedIndex = Items.Count-1;
                                _new = true;
                            }
                        }
                        else
                        {
                            // Without AddToList the typed text is kept, but no item is selected.
                            SelectedIndex = -1;
                        }
                    }
                    else
                    {
                        // An in-range posted index wins over the text match, which matters when
                        // items share the same text.
                        SelectedIndex = submittedindex;
                    }
                    return true;
                }
            }
            return false;
        }

        public virtual void RaisePostDataChangedEvent()
        {
            // The order is fixed: TextChanged always, then SelectedIndexChanged only when an item
            // is selected, then ItemAdded with the new item and its index.
            if (TextChanged != null)
            {
                TextChanged(this, new EventArgs());
            }
            if (SelectedIndex > -1)
            {
                OnSelectedIndexChanged(new EventArgs());
            }
            if (_new == true && ItemAdded != null)
            {
                ItemAdded(this, new OPItemAddedEventArgs(SelectedItem, SelectedIndex));
            }
        }
        #endregion
        #endregion
        #region private and protected methods
        protected string _browser;
        protected double _version;
        protected bool _htc;
        protected bool _frames;
        /// <summary>
        /// Filled by SetupBrowsingEnvironment. When set, rendering falls back to the plain select.
        /// </summary>
        protected bool _copout;

        private void SetupBrowsingEnvironment()
        {
            _browser = Page.Request.Browser.Browser;
            // Parsing with the en-GB culture makes '.' the decimal separator, so "5.5" reads as
            // 5.5 on a server in any culture.
            _version = double.Parse(Page.Request.Browser.Version, new System.Globalization.CultureInfo("en-GB"));

            switch (_browser)
            {
                case ("IE"):
                {
                    // IE below 4 falls back, 4 up to 5.5 uses frames, and 5.5 or later uses htc.
                    // For example, version 5.0 selects frames.
                    if (_version < 4)
                    {
                        _copout = true;
                        _htc = false;
                        _frames = false;
                    }
                    else if (_version < 5.5)
                    {
                        _copout = false;
                        _htc = false;
                        _frames = true;
                    }
                    else
                    {
                        _htc = true;
                        _copout = false;
                        _frames = false;
                    }
                    break;
                }
                case("Netscape"):
                {
                    string agent = Page.Request.Headers["User-Agent"];
                    // The code looks for "Gecko/" followed by eight digits, and the first four of
                    // those digits must be at least 2003. With no match, Value is empty and its
                    // length is 0, so the browser falls back.
                    Regex UserAgentRegex = new Regex("Gecko/\\d{8}");
                    agent = UserAgentRegex.Match(agent).Value;
                    if (agent.Length >= 10 && int.Parse(agent.Substring(6,4)) >= 2003)
                    {
                        _htc = false;
                        _copout = false;
                        _frames = true;
                    }
                    else
                    {
                        _copout = true;
                        _htc = false;
                        _frames = false;
                    }
                    break;
                }
                case("Opera"):
                {
                    // Opera below 7 falls back; later versions use frames.
                    if (_version < 7)
                    {
                        _copout = true;
                        _htc = false;
                        _frames = false;
                    }
                    else
                    {
                        _htc = false;
                        _copout = false;
                        _frames = true;
                    }
                    break;
                }
                default:
                {
                    // Any unrecognised browser gets the plain select.
                    _copout = true;
                    _htc = false;
                    _frames = false;
                    break;
                }
            }
        }

        private void RenderStyle()
        {
            // The CSS is written into the control's Style collection so it renders on the element
            // itself.
            string ntip = "";
            if (this.Font.Italic == true)
            {
                Style["font-style"] = "italic";
            }
            if (this.Font.Bold == true)
            {
                Style["font-weight"] = "bold";
            }
            if (this.Font.Size.IsEmpty == false)
            {
                Style["font-size"] = this.Font.Size.ToString();
            }
            if (this.Font.Underline == true || this.Font.Overline == true || this.Font.Strikeout == true)
            {
                // The declaration is reset to empty, then each flag is appended with a leading
                // space. For example, underline plus strikeout gives " underline line-through".
                Style["text-decoration"] = "";
                if (this.Font.Underline == true)
                {
                    CssStyleCollection csc = Style;
                    csc["text-decoration"] = csc["text-decoration"] + " underline";
                }
                if (this.Font.Overline == true)
                {
                    CssStyleCollection csc = Style;
                    csc["text-decoration"] = csc["text-decoration"] + " overline";
                }
                if (this.Font.Strikeout == true)
                {
                    CssStyleCollection csc = Style;
                    csc["text-decoration"] = csc["text-decoration"] + " line-through";
                }
            }
            if (this.ForeColor.IsEmpty == false)
            {
                Style["color"] = System.Drawing.ColorTranslator.ToHtml(this.ForeColor);
            }
            // Names containing a space are quoted and the names are joined with ", ". For example,
            // "Times New Roman" and "serif" give "'Times New Roman', serif". An empty Names array
            // sets font-family to "".
            for (int n=0;n<this.Font.Names.Length;n++)
            {
                if (n!=0)
                {
                    ntip += ", ";}
                if (this.Font.Names[n].IndexOf(" ") > -1)
                {
                    ntip = ntip + "'" + this.Font.Names[n] + "'";
                }
                else
                {
                    ntip += this.Font.Names[n];
                }
            }
            Style["font-family"] = ntip;
        }

        private string GetStyle()
        {
            // Uses the same rules as RenderStyle but returns an inline CSS string instead of
            // touching Style. For example, bold with Arial gives "font-weight: bold;font-family:
            // Arial", and the last declaration has no trailing semicolon.
            string ntip = "";
            if (this.Font.Italic == true)
            {
                ntip += "font-style: italic;";
            }
            if (this.Font.Bold == true)
            {
                ntip += "font-weight: bold;";
            }
            if (this.Font.Size.IsEmpty == false)
            {
                ntip = ntip + "font-size: " + this.Font.Size.ToString() + ";";
            }
            if (this.Font.Underline == true || this.Font.Overline == true || this.Font.Strikeout == true)
            {
                ntip += "text-decoration: ";
                if (this.Font.Underline == true)
                {
                    ntip += " underline";
                }
                if (this.Font.Overline == true)
                {
                    ntip += " overline";
                }
                if (this.Font.Strikeout == true)
                {
                    ntip += " line-through";
                }
                ntip += ";";
            }
            if (this.ForeColor.IsEmpty == false)
            {
                ntip = ntip + "color: " + System.Drawing.ColorTranslator.ToHtml(this.ForeColor) + ";";
            }
            for (int n=0;n<this.Font.Names.Length;n++)
            {
                if (n==0)
                {
                    ntip += "font-family: ";
                }
                else
                {
                    ntip += ", ";
                }
                if (this.Font.Names[n].IndexOf(" ") > -1)
                {
                    ntip = ntip + "'" + this.Font.Names[n] + "'";
                }
                else
                {
                    ntip += this.Font.Names[n];
                }
            }
            return ntip;
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            // On the fallback path the base DropDownList renders ordinary option elements.
            if (_copout == true)
            {
                base.RenderContents(writer);
                return;
            }
            writer.WriteBeginTag("table");
            writer.WriteAttribute("cellspacing","0");writer.WriteAttribute("cellpadding","0");
            writer.WriteAttribute("id",ClientID + "_content");
            // The table starts hidden, and it takes the control's font and colour settings through
            // GetStyle.
            writer.WriteAttribute("style","display:none; background-color:white; " + GetStyle());
            writer.Write(" >");
            for (int n=0;n<Items.Count;n++)
            {
                writer.Write("\n\t");
                writer.WriteBeginTag("TR");
                writer.WriteAttribute("id","span");
                // The index attribute is the Items position that is posted back. The true argument
                // HTML-encodes the value attribute.
                writer.WriteAttribute("index",n.ToString());
                writer.WriteAttribute("value",Items[n].Value,true);
                writer.Write(" >");
                writer.WriteFullBeginTag("TD");
                // Runs of two spaces become two non-breaking spaces so the browser does not
                // collapse them. For example, "a  b" becomes "a&nbsp;&nbsp;b", while three spaces
                // leave one ordinary space.
                writer.Write(HttpUtility.HtmlEncode(Items[n].Text).Replace("  ", "&nbsp;&nbsp;"));
                writer.WriteEndTag("TD");writer.WriteEndTag("TR");
            }
            writer.Write("\n");writer.WriteEndTag("table");
        }
		#endregion
	}
}
