using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Globalization;
using System.Drawing;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Web;
using System.Drawing.Design;
using System.Web.UI.Design;
using System.Text.RegularExpressions;

namespace Omnipotent
{   
	/// <summary>
	/// OPColorPicker is a web control which lets the user pick a color.
	/// </summary>
   [
   DefaultEvent("ColorPicked"),
   ToolboxBitmap(typeof(OPColorPicker)),
	ToolboxData("<{0}:OPColorPicker runat=server></{0}:OPColorPicker>"),
   Designer("Omnipotent.OPColorPickerDesigner, Omnipotent"),
   LicenseProvider(typeof(OPLicenseProvider))
   ]
	public partial class OPColorPicker : WebControl, IPostBackDataHandler
	{  
      //the root path for resources for this control
      private string rs;
		private string _browser;
		private double _version;
		private bool _htc = false;
      private bool _frames = false;
      private bool _copout = false;
		private DropDownList _list;
		//constant array data for default colors
      private string[,] _array;
      private Regex _regex;

      /// <summary>
      /// OnChanged event declaration
      /// </summary>
		public event EventHandler ColorPicked;            
      
      /// <summary>
      /// Disposes the license held by the control
      /// </summary>
		public override void Dispose()
		{
			if (_license != null)
			{
				_license.Dispose();
				_license = null;
			}

			base.Dispose ();
		}

      /// <summary>
      /// Used by the designer at design time to initialise the colors on the form
      /// </summary>
      private void Design()
      {
         _list = new DropDownList();                  

			_list.ID = "_"+this.ID;

         //dynamically create colors to be found for this menu
         for (int i = 0; i<(_array.Length/2); i++)
         {
            _list.Items.Add(new ListItem(_array[i,0],_array[i,1]));
         }     
      }

      /// <summary>
      /// Protected read-only property which retrieves class type, conforms to licensing model
      /// </summary>
      protected internal Type LicensedType
      {
         get
         {
            //must return name of the class
            return typeof(OPColorPicker);
         }
      }
      
      /// <summary>
      /// Accessor property to obtain the path to the url used to request the browser version
      /// </summary>
      private string CopOutUrl
      {
         get
         {
            return "OPColorPicker.htm";
         }
      }

      /// <summary>
      /// Equal to GeneralIssue function, used to format the string and insert after control
      /// </summary>
      /// <returns>Returns date range text as a string</returns>
      internal string GetDTExpiryText()
      {
         string Out = "<div id='Panel1' style='font-size:10pt; font-family:Arial; background-color:LemonChiffon;border-style:Ridge;height:31px;width:362px;padding:8px'><p align='left'>Sorry - your trial period has expired for this control. Please view this form in run-time mode for further information.</p></div>";
         return Out;         
      }

      /// <summary>
      /// Equal to GetDTExpiryText function, used to format the string and insert after control
      /// </summary>
      /// <returns>Returns general text as a string</returns>
      private string GeneralIssue
      {
         get 
			{
				string Out = "<div id='Panel1' style='font-size:10pt; background-color:LemonChiffon;border-style:Ridge;height:111px;width:484px;padding:8px'><p align='justify'><a target='_blank' href='http://www.regsoft.net/purchase.php3?productid=69795'>Sorry - your trial period has expired for the Omnipotent ColorPicker control. However you can purchase a permanent full site license for just $50&nbsp; (US) by clicking here - we look forward to welcoming you as a customer.</a></p>" +
					"<p align='justify'><a href='mailto:feedback@vendor.example?subject=Feedback on ColorPicker'><font color='#008000'>If for any reason you decide not to purchase a licence, we would still very much welcome your brief comments - please click on this link to let us know how you got on.</font></a></div>";
				return Out;
			}
      }

      /// <summary>
      /// The license object shared by the control
      /// </summary>
      private static OPLicense _license = null;

      /// <summary>
      /// Accessor function for the internal license object, obtained through licensing model of Omnipotent.dll
      /// </summary>
      [Browsable(false)]
      internal OPLicense License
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
         _license = (OPLicense)LicenseManager.Validate(LicensedType, this);
      }

		/// <summary>
		/// Accessor method for the AutoEnabled property which automatically selects a 'None color' when a text field is set to an invalid color
		/// </summary>
		[
		Category("Behaviour"),
		Bindable(true),
		]
		public bool AutoEnabled
		{
			get {return (bool)ViewState["AutoEnabled"];}
			set {ViewState["AutoEnabled"] = value;}
		}
		
		/// <summary>
		/// Accessor method for the MoreEnabled property which determines whether a 'More Colors' button is displayed
		/// </summary>
		[
		Category("Behaviour"),
		Bindable(true),
		]
		public bool MoreEnabled
		{
			get {return (bool)ViewState["MoreEnabled"];}
			set {ViewState["MoreEnabled"] = value;}
		}

		/// <summary>
		/// Accessor method for the CustomEnabled property which allows/disallows users setting a value which wasn't in the original list
		/// </summary>
		[
		Category("Behaviour"),
		Bindable(true),
		]
		public bool CustomEnabled
		{
			get {return (bool)ViewState["CustomEnabled"];}
			set {ViewState["CustomEnabled"] = value;}
		}

		/// <summary>
		/// Accessor method for the DropDirection property which determines the direction of the drop down service (Left/Right/Auto)
		/// </summary>
		[
		Category("Appearance"),
		Bindable(true),
		]
		public OPDropDirection DropDirection
		{
			get {return (OPDropDirection) ViewState["DropDirection"];}
			set {ViewState["DropDirection"] = value;}
		}
      
      /// <summary>
      /// Accessor method for the AutoPostBack property which allows the form to be posted back when a colour is selected in non-javascript browsers
      /// </summary>
      [
      Category("Behaviour"),
      Bindable(true),
      ]
      public bool AutoPostBack
      {
         get {return (bool) ViewState["AutoPostBack"];}
         set {ViewState["AutoPostBack"] = value;}
      }                   

		/// <summary>
		/// Accessor method for the MainImageUrl which when set to a valid image on the drive overrides the ColorType property
		/// </summary>
		[
		Category("Appearance"),
		Bindable(true),
		Editor(typeof(System.Windows.Forms.Design.FileNameEditor),typeof(UITypeEditor))
		]
		public string MainImageUrl
		{
			get	{	return (string) ViewState["MainImageUrl"];	}
			set	{	
               ViewState["ColorType"] = OPColorType.Custom;
               ViewState["MainImageUrl"] = value;				
					
				}
		}

      /// <summary>
      /// Accessor method for the ColorType which defaults to many commonly used color types, otherwise set to OPColorType.Custom and set the MainImageUrl
      /// </summary>
      [
      Category("Appearance"),
      Bindable(true),
      ]
      public OPColorType ColorType
      {
         get {return (OPColorType) ViewState["ColorType"];}
         set {
            switch (value)
            {
               case (OPColorType.BackColor):
                  this.ViewState["MainImageUrl"] = rs + "img/tb_bg_color.gif";
                  if ((bool)this.ViewState["DefaultColorChanged"]==false)
							this.ViewState["DefaultColor"] = Color.Yellow;
                  break;
               case (OPColorType.ForeColor):
                  this.ViewState["MainImageUrl"] = rs + "img/tb_fore_color.gif";
                  if ((bool)this.ViewState["DefaultColorChanged"]==false)
							this.ViewState["DefaultColor"] = Color.Black;
                  break;
               case (OPColorType.FillColor):
                  this.ViewState["MainImageUrl"] = rs + "img/tb_fill_color.gif";
                  if ((bool)this.ViewState["DefaultColorChanged"]==false)
							this.ViewState["DefaultColor"] = Color.Red;
                  break;
               case (OPColorType.LineColor):
                  this.ViewState["MainImageUrl"] = rs + "img/tb_line_color.gif";
                  if ((bool)this.ViewState["DefaultColorChanged"]==false)
							this.ViewState["DefaultColor"] = Color.Black;
                  break;
               default:
                  this.ViewState["MainImageUrl"] = rs + "img/tb_fill_color.gif";
                  if ((bool)this.ViewState["DefaultColorChanged"]==false)
							this.ViewState["DefaultColor"] = Color.Black;
                  break;
            }

            this.ViewState["ColorType"] = value;
         }
      }

      /// <summary>
      /// Accessor method for the DefaultColor property - not used at the moment
      /// </summary>
      [
      Category("Appearance"),
      Bindable(true),
      ]
      public Color DefaultColor
      {
			get { return (Color) ViewState["DefaultColor"];}
			set	{	
					ViewState["DefaultColor"] = value;
					ViewState["DefaultColorChanged"] = true;
				}
		}

		/// <summary>
		/// Accessor method for the Height property which hides the inherited Height property
		/// </summary>
		[
		Category("Appearance")
		]
		public override Unit Height
		{
			get {return base.Height;}
		}

		/// <summary>
		/// Accessor method for the Width property which hides the inherited Width property
		/// </summary>
		[
		Category("Appearance")
		]
		public override Unit Width
		{
			get {return base.Width;}
		}

      /// <summary>
      /// Accessor method for the Color property which the user can set and get to determine which property has or should be selected
      /// </summary>
     [
      Category("Appearance"),
      Bindable(true),
      ]
      public Color Color
      {
			get { return (Color) ViewState["Color"];}
			set	{	ViewState["Color"] = value;}
      }

      /// <summary>
      /// Used by IPostBackDataHandler to set the value of the control following a postback and new browser request
      /// </summary>
      /// <param name="postDataKey">The key given to the control through RegisterRequiredPost before user clicked (ie control id)</param>
      /// <param name="values">The values at the time of request (i.e. ColorValue)</param>
      /// <returns>True if data has changed</returns>
      public bool LoadPostData(string postDataKey, NameValueCollection values)
      {
			String postedValue = values["_"+ClientID];

			if (postedValue != "none")
			{
				System.Drawing.Color posted;
				try { posted = System.Drawing.ColorTranslator.FromHtml(postedValue); }
				catch (Exception) { return false; }
				if (this.Color == posted)
				{
					return false;
				}
				else
				{
               this.Color = posted;
					return true;
				}
			}
			else
				return false;
      }

      /// <summary>
      /// Used to fire the onchange event of the control after registration of post data
      /// </summary>
      public void RaisePostDataChangedEvent()
		{
			if (ColorPicked != null)
				ColorPicked(this, new EventArgs());
		}


      /// <summary>
      /// Obtains the browser type and version
      /// </summary>
		private void GetBrowser()
		{
			//get browser type and version
			_browser = Page.Request.Browser.Browser;
			_version = Double.Parse(Page.Request.Browser.Version, new CultureInfo("en-GB"));

			switch (_browser)
			{
				case "IE":
					if (_version < 5.0)
					{
						this._copout = true;
						this._htc = false;
						this._frames = false;
					}
					else if (_version < 5.5)
					{
						this._copout = false;
						this._htc = false;
						this._frames = true;
					}
					else
					{
						this._htc = true;
						this._copout = false;
						this._frames = false;
					}
					break;
				case "Netscape":
               string Agent = Page.Request.Headers["User-Agent"];
               Regex rx = new Regex(@"Gecko/\d{8}");
               Agent = rx.Match(Agent).Value;
               if (Agent.Length >= 10 && Int32.Parse(Agent.Substring(6,4)) >= 2003)
               {
                  this._htc = false;
                  this._copout = false;
                  this._frames = true;
               }
               else
               {
                  this._copout = true;
                  this._htc = false;
                  this._frames = false;
               }
               break;
				case "Opera":
					if (_version < 7.0)
					{
						this._copout = true;
						this._htc = false;
						this._frames = false;
					}
					else
					{
						this._htc = false;
						this._copout = false;
						this._frames = true;
					}
					break;

				default:
					this._copout = true;
					this._htc = false;
					this._frames = false;
					break;
			}

		}

      /// <summary>
      /// Obtains the hexidecimal string version of the rgb part of an argb value
      /// </summary>
      /// <param name="Color">Argb value of the color</param>
      /// <returns>Hexidecimal string representation of the color</returns>
		private string Argb2Hex(Color Color)
		{
			return "#" + (Color.ToArgb() & 0xFFFFFF).ToString("X6");
		}                                                               
  	}
}
