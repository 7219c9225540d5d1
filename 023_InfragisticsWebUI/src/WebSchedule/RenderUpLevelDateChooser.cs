namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.Text;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Drawing;
	using System.ComponentModel;
	using Infragistics.Shared;
	using Infragistics.WebUI.Shared;
	using Infragistics.WebUI.WebDropDown;
	using Infragistics.WebUI.WebSchedule.Util;
	using System.Globalization;
	using Style = Infragistics.WebUI.Shared.Style;

	/// <summary>
	/// Renders the up-level markup and client script of a WebDateChooser.
	/// </summary>
	internal class RenderUpLevelDateChooser : RenderDHTMLCombo
	{
		#region Constructors

		// INSTANCE METHODS
		public RenderUpLevelDateChooser( WebDateChooser dateChooser ) : base( dateChooser.DropDown.rp )
		{
			this.dateChooser = dateChooser;
		}
		#endregion Constructors

		#region Fields
		WebDateChooser	dateChooser;
		bool			hoverStyle = false;
		bool			IsDesign = false;
		#endregion Fields

		#region Override Members

		public override string RenderGeneralJavaScript()
		{
			StringBuilder sbRet = new StringBuilder(512);
			sbRet.Append(" ");
			sbRet.Append( newLine );

			string src = rp.JavaScriptFileName;

			if(rp.demo0)
			{
				sbRet.Append( "<script type=\"text/javascript\">" + newLine );
				sbRet.Append( "\talert(\"WebDropDown Trial Version.  Copyright 2003-2005, Infragistics, Inc.  All rights reserved.\");");
				sbRet.Append( "</script>" );
			}

			return sbRet.ToString();
		}
		
		public override string RenderSpecificJavaScript()
		{
			StringBuilder sbRet = new StringBuilder( 256 );

			sbRet.Append( "<script type=\"text/javascript\">" );
			sbRet.Append( RenderComboProps() );
			sbRet.Append( RenderClientSideEvents() );
			sbRet.Append( RenderDateFormatInfoProps() );
			sbRet.Append( "</script>" );

			return sbRet.ToString();
		}

		/// <summary>
		/// Appends, in order: value, min, max, null label, format, allow-null, tab index. Each date
		/// is either a string array or null.
		/// </summary>
		protected override void AppendExtraPropsToArray(StringBuilder s)
		{
			object value = dateChooser.Value;
			DateTime date = DateTime.MinValue;
			if(value!=null && value is DateTime)
			{
				date = (DateTime)value;
			}
			s.Append(",");
			// need to check to see if the DateTime.Value is a null DateTime using the DateTime.Equals method...
			// if it is null, we need to output Javascript "null" and not an array of nulls, because
			// this variable is expected to contain a String withing format().
			DateTime minDate = DateTime.MinValue;
			// DateTime.MinValue stands for "no value": a null or non-DateTime Value falls back to
			// it, and the client receives null instead of an array of date parts.
			if (!minDate.Equals(date))
			{
				s.Append(RenderStringArray(DateUtil.ConvertDateToStringArray(date)));
			}
			else
			{
				s.Append("null");
			}
			DateTime min = dateChooser.MinDate;
			s.Append(",");
			// need to check to see if the DateTime.Value is a null DateTime using the DateTime.Equals method...
			// if it is null, we need to output Javascript "null" and not an array of nulls, because
			// this variable is expected to contain a String withing format().
			if (!minDate.Equals(min))
			{
				s.Append(RenderStringArray(DateUtil.ConvertDateToStringArray(min)));
			}
			else
			{
				s.Append("null");
			}
			DateTime max = dateChooser.MaxDate;
			s.Append(",");
			// need to check to see if the DateTime.Value is a null DateTime using the DateTime.Equals method...
			// if it is null, we need to output Javascript "null" and not an array of nulls, because
			// this variable is expected to contain a String withing format().
			if (!minDate.Equals(max))
			{
				// A MaxDate of 31 Dec 9999 is treated as "no upper limit" and sent as null, so the
				// client applies no maximum; any other date is sent as a string array.
				if (max.Year == 9999 && max.Month == 12 && max.Day == 31)
				{
					s.Append("null");
				}
				else
				{
					s.Append(RenderStringArray(DateUtil.ConvertDateToStringArray(max)));
				}
			}
			else
			{
				s.Append("null");
			}
			// The null-date label is written between quotes without escaping, so a double quote in
			// it would end the script string early.
			s.Append( ",\"").Append(dateChooser.NullDateLabel).Append("\"" );
			s.Append( "," ).Append((int)dateChooser.Format);
			s.Append( "," ).Append(dateChooser.AllowNull? "true" : "false" );
			// The client receives the tab index only when keyboard navigation is enabled; -1 tells
			// it keyboard navigation is off.
			s.Append( "," ).Append(dateChooser.EnableKeyboardNavigation? dateChooser.TabIndex.ToString() : "-1" );
		}

		protected string RenderDateFormatInfoProps()
		{
			DateTimeFormatInfo formatInfo = DateTimeFormatInfo.CurrentInfo;
			StringBuilder sb = new StringBuilder();
			sb.Append( "igdrp_" ).Append( rp.Name ).Append( "_DateFormatInfo = [" );
			
			// Element order is positional and must match what the client script reads. Culture
			// data comes from the current thread culture at render time.
			sb.Append( RenderStringArray( formatInfo.DayNames ) ).Append( "," );
			sb.Append( RenderStringArray( formatInfo.AbbreviatedDayNames ) ).Append( "," );
			sb.Append( RenderStringArray( formatInfo.MonthNames ) ).Append( "," );
			sb.Append( RenderStringArray( formatInfo.AbbreviatedMonthNames ) ).Append( "," );
			sb.AppendFormat("\"{0}\",",formatInfo.FullDateTimePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.LongDatePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.LongTimePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.MonthDayPattern);
			sb.AppendFormat("\"{0}\",",formatInfo.RFC1123Pattern);
			sb.AppendFormat("\"{0}\",",formatInfo.ShortDatePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.ShortTimePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.SortableDateTimePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.UniversalSortableDateTimePattern);
			sb.AppendFormat("\"{0}\",",formatInfo.YearMonthPattern);
			sb.AppendFormat("\"{0}\",",formatInfo.AMDesignator);
			sb.AppendFormat("\"{0}\",",formatInfo.PMDesignator);
			sb.AppendFormat("\"{0}\",",formatInfo.DateSeparator);
			sb.AppendFormat("\"{0}\",",formatInfo.TimeSeparator);
			sb.Append("];\n");
			return sb.ToString();
		}

		private string RenderStringArray( string[] array )
		{
			StringBuilder sb = new StringBuilder();
			sb.Append("[");

			for (int i = 0; i < array.Length; i++)
			{
				sb.AppendFormat("\"{0}\"",array[i]);
				if (i < array.Length - 1)
				{
					sb.Append(",");
				}
			}

			sb.Append("]");
			return sb.ToString();
		}

		protected string RenderClientSideEvents()
		{
			StringBuilder sb = new StringBuilder();
			sb.Append( "igdrp_" ).Append( rp.Name ).Append( "_Events = [" );

			// Each entry is [handler name, postback flag]. Only ValueChanged can request a
			// postback, and only through AutoPostBack. The order of the entries must match what
			// the client script expects.
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.InitializeDateChooser).Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.BeforeDropDown).		Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.AfterDropDown).		Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.BeforeCloseUp).		Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.AfterCloseUp).		Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.EditKeyDown).			Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.EditKeyUp).			Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.ValueChanged).Append("\","
				).Append(dateChooser.AutoPostBack.ValueChanged? "1" : "0").Append( "]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.TextChanged).			Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.OnBlur).				Append( "\",0]," );
			sb.Append("[\""	).Append(dateChooser.ClientSideEvents.InvalidDateEntered).	Append( "\",0]" );

			sb.Append( "];\r\n" );

			return sb.ToString();
		}

		public override void VisitObjects(HtmlTextWriter o)
		{
			IsDesign = this.dateChooser.IsDesign;
			// A hover style counts as present only if its rendered text is longer than 4
			// characters, which treats a near-empty style string as no style. At design time hover
			// handling is always off.
			hoverStyle = !IsDesign && ( this.writeStyles( dateChooser.DropButton.HoverStyle, string.Empty ).Length > 4 );

			// Client script is written only at run time; the designer gets markup alone.
			if ( !IsDesign )
			{
				wl( RenderSpecificJavaScript() );
			}

			RenderDateChooser(o);
			
			return;
		}
		#endregion Override Members
		#region Helper Classes and Methods
		#region RenderDateChooser

		public void RenderDateChooser(HtmlTextWriter output)
		{
			bool showDropDownButton = true;
			if(this.IsDesign)
			{
				if(!this.rp._showDesignTimeDropDown)
					showDropDownButton = false;
			}
			string imgSrc = this.rp.DropButton.ImageUrl1; 

			// Styles and the hidden data field must come before the table, so the hover class
			// exists before the image refers to it.
			if(!this.IsDesign)
			{
				WriteStyles();
				 writeHiddenDataField();
			}
			
			this.w("<table id='" + this.rp.Name + "' cellpadding=0 cellspacing=0");

			string cssClass = dateChooser.CssClass; 
			if(cssClass.Length > 0)
				this.w( " class=\"" + cssClass + "\"" );			

			this.w(" style='"); 
			int wrapperBorder = 0;
			int wrapperWidth = 0;
			Style wrapperStyle = new Style();
			wrapperStyle.CopyFrom(dateChooser.ControlStyle);

			// If we don't explicitly set the wrapper height, then it will be set based on the presence
			// or absence of a user specified CssClass and any user specified Border properties.
			bool hasWrapperHeight = !wrapperStyle.Height.IsEmpty;
			bool isXP = dateChooser.calendar.Client.IsXP;
			bool isOpera = dateChooser.calendar.Client.IsOpera;

			if (!wrapperStyle.BorderWidth.IsEmpty && wrapperStyle.BorderWidth.Value == 0)
			{	// If the BorderWidth='0px' external style sheets cause if to be bigger than it should be.
				// So we force the BorderStyle to be 'none', which is the same as 'BorderWidth=0px'.
				wrapperStyle.BorderStyle = BorderStyle.None;
			}
			else if( wrapperStyle.BorderStyle == BorderStyle.NotSet && cssClass.Length == 0 )
			{	// For browsers XP and Opera, default BorderStyle to 'Solid', otherwise to 'Inset'.
				wrapperStyle.BorderStyle = isXP || isOpera ? BorderStyle.Solid : BorderStyle.Inset;
			}

			// This runs after the defaulting above, so it only takes effect when a CssClass is
			// present or an earlier branch left the style unset; a positive width then implies a
			// solid border.
			if (wrapperStyle.BorderStyle == BorderStyle.NotSet && cssClass.Length == 0)
			{	// If the BorderStyle is not defined, then don't show a border. Defining a border
				// Width will show a border of BorderStyle.Solid
				if (!wrapperStyle.BorderWidth.IsEmpty && wrapperStyle.BorderWidth.Value > 0)
				{
					wrapperStyle.BorderStyle = BorderStyle.Solid;
				}
			}
			
			if (isXP || isOpera)
			{	// If BorderColor is not defined, use a default border color for XP and Opera.
				if (wrapperStyle.BorderColor.IsEmpty && cssClass.Length == 0)
				{
					wrapperStyle.BorderColor = isXP
						? Color.FromArgb(127,157,185)
						: Color.FromArgb(185,185,200);
				}
			}

			// The wrapper border width is measured only for a visible border style, because it
			// feeds both the default height and the design-time input width.
			if (wrapperStyle.BorderStyle != BorderStyle.None)
			{	// If the BorderWidth is not defined, set to 1px
				if (wrapperStyle.BorderWidth.IsEmpty && cssClass.Length == 0)
				{
					wrapperStyle.BorderWidth = Unit.Pixel(1);
				}
				// The width is truncated to whole pixels, so a 1.5px border counts as 1.
				wrapperBorder = (int)wrapperStyle.BorderWidth.Value;
			}

			if (wrapperStyle.Width.IsEmpty)
			{
				wrapperStyle.Width = Unit.Pixel(120);
			}
			// Only pixel widths are carried into the input-width calculation; a percentage width
			// leaves wrapperWidth at 0, and the design-time input then falls back to 100px.
			if (wrapperStyle.Width.Type == UnitType.Pixel)
			{
				wrapperWidth = (int)wrapperStyle.Width.Value;
			}

			Color editBackColor = this.dateChooser.EditStyle.BackColor;
			// Background fallback order: EditStyle, then the wrapper style, then white when no
			// CssClass is given. Transparent is treated the same as unset.
			if (editBackColor.IsEmpty || editBackColor.Equals(Color.Transparent))
			{
				editBackColor = wrapperStyle.BackColor;
				if (editBackColor.IsEmpty || editBackColor.Equals(Color.Transparent))
				{
					if (cssClass.Length == 0)
					{	// For background color support in Netscape
						editBackColor = Color.White;
					}
				}
			}

			wrapperStyle.BackColor = editBackColor;
			this.w(writeStyles(wrapperStyle));

			if ((object)dateChooser.Attributes.CssStyle != null)
			{
				foreach (string cssattrib in dateChooser.Attributes.CssStyle.Keys)
				{
					// A height given through the Attributes CSS collection also counts as an
					// explicit height, which suppresses the default height written below.
					if (cssattrib.ToLower(CultureInfo.InvariantCulture) == "height")
						hasWrapperHeight = true;
					this.w(cssattrib);
					this.w(":");
					this.w(dateChooser.Attributes.CssStyle[cssattrib]);
					this.w(";");
				}
			}

			if (!hasWrapperHeight)
			{	// If wrapperheight is not set, set it to 20 plus the wrapper borders
				// The default height leaves 20px of content plus the top and bottom borders. For
				// example, a 1px border gives 22.
				int wrapperHeight = 20 + wrapperBorder * 2;
				this.w("height:" + wrapperHeight.ToString(CultureInfo.InvariantCulture) + ";");
			}

			this.wl("'>");
			this.wl("<TR valign=middle>");
			this.w("<TD style='height:100%;width:100%;'>");
			//Input Box
			StringBuilder editStyleBuilder = new StringBuilder();
			{
				this.w("<input type=\"text\"");
				if (!dateChooser.Enabled)
					this.w(" disabled");
				this.w(" value=\"");
				this.w(System.Web.HttpUtility.HtmlEncode(dateChooser.Text));
				this.w("\"");

				if (!IsDesign)
				{
					this.w(" id=\"");
					this.w(rp.Name);
					this.w("_input\" name=\"");
					this.w(rp.Name);
					this.w("_input\"");
					
					if (!dateChooser.Editable || dateChooser.ReadOnly)
						this.w(" readonly");
				}

				if (dateChooser.TabIndex != -1)
					this.wf(" tabindex='{0}'", dateChooser.TabIndex);

				// Add ToolTip to edit box
				if(dateChooser.ToolTip != null && dateChooser.ToolTip.Length>0) 
					this.wf(" title=\"{0}\"", dateChooser.ToolTip.Replace("\"","&quot;"));

				Style inputStyle = dateChooser.EditStyleResolved;

				if (inputStyle.BorderStyle == BorderStyle.NotSet)
					editStyleBuilder.Append("border-style:none;");
				if (inputStyle.BorderWidth.IsEmpty)
					editStyleBuilder.Append("border-width:0;");
				if (inputStyle.Padding.Left.IsEmpty)
					editStyleBuilder.Append("padding-left:3px;");

				if (inputStyle.Width.IsEmpty || inputStyle.Width.Type == UnitType.Percentage)
				{
					if ( this.IsDesign )
					{
						int width = 100;
						if (wrapperWidth > 0)
						{
							width = wrapperWidth;
							
							// the Width.IsEmpty check performed below indicates that the EditStyle.Width is not specified.
							// if Width is not specified, then we need to subtract the DropButton width from the contro's
							// width, otherwise, it will appear outside of the control...
							if (dateChooser.DropButton.Style.Width.IsEmpty || dateChooser.DropButton.Style.Width.Type != UnitType.Pixel)
							{
								if (imgSrc.EndsWith("igsch_dropdown_down_o2003olive.gif"))
								{
									width -= 19;
								}
								else if (imgSrc.EndsWith("igsch_dropdown_down_o2003silver.gif"))
								{
									width -= 21;
								}
								else
								{
									width -= 17;
								}
							}
							else
								width -= (int)dateChooser.DropButton.Style.Width.Value;
						}
						width -= wrapperBorder * 2;

						// The design-time input width is kept at 5px or more so that a narrow
						// wrapper or a wide button never gives zero or negative widths.
						if (width < 5)
							width = 5;

						inputStyle.Width = Unit.Pixel(width);
					}
					else
					{
						inputStyle.Width = Unit.Percentage(100);
					}
				}
				if (inputStyle.Height.IsEmpty || inputStyle.Height.Type == UnitType.Percentage)
					inputStyle.Height = Unit.Percentage(100);

				bool floatStyle = IsDesign;
				if (!floatStyle && null!=dateChooser.calendar)
				{
					// Floating the input is only needed for IE 6 and later, and at design time, so
					// that the text box and the arrow line up.
					floatStyle = dateChooser.calendar.Client.IsIE&&dateChooser.calendar.Client.MajorVersion>5;
				}
				if (floatStyle)
				{	// Line the text box and arrow button up properly.
					editStyleBuilder.Append("float:left;");
				}

				string inputClass = this.dateChooser.EditStyle.CssClass;
				editStyleBuilder.Append( this.writeStyles(inputStyle, "") );
				this.wf(" style='{0}'", editStyleBuilder.ToString());
				if (inputClass.Length > 0)
					this.wf(" class='{0}'", inputClass);

				this.wl(">");
				this.wl("</TD>");

				//Arrow button
				this.wl("<TD valign='middle'>");
			}

			//Arrow Image
			this.w("<img vspace='0' hspace='0' ");
			if (!IsDesign)
			{
				this.w("id=\"");
				this.w(rp.Name);
				this.w("_img\" ");
			}
			
			if (!hoverStyle)
			{
				string writedStyle = this.writeStyles( dateChooser.DropButton.Style, string.Empty );
				if (writedStyle.Length > 4)
				{
					this.w( "style=\"" );
					this.w( writedStyle );
					this.w( "\" ");
				}
			}

			this.wf("src='{0}'", ImagePath(imgSrc));

			string imgClass = rp.DropButton.Style.CssClass;

			// With a hover style and no user class, the generated "btnDef" class from WriteStyles
			// is applied. Because of this, the inline style is skipped when hoverStyle is true,
			// and the hover rule can override the default rule.
			if (imgClass.Length == 0 && hoverStyle)
				imgClass = this.rp.Name + "btnDef";

			if (imgClass.Length > 0)
			{
				this.w(" class='");
				this.w(imgClass);
				this.w("'");
			}
			
			this.w(" />");

			this.wl("</TD>");
			this.wl("</TR>");
			this.wl("</TABLE>");


			// Everything after this point (the drop-down panel and the client initialization) is
			// rendered only when the drop-down button is shown. That is always true at run time;
			// at design time it depends on _showDesignTimeDropDown.
			if (! showDropDownButton)
				return;

			rp.combo._panel.Height = Unit.Percentage(100);
			rp.combo._panel.Width = Unit.Percentage(100);

			Style panelStyle = rp.PanelStyle;
			cssClass = rp.PanelStyle.CssClass;
			string containerID = this.rp.Name + "_container";

			this.wf( "<div id='{0}' class='{1}' style='width:120px;z-index:10000;position:absolute;{2}", containerID, cssClass, writeStyles(dateChooser.DropDownStyle, "") );

			// moving the drop-down so that they don't overlap
			if(this.IsDesign)
			{
				Unit top		= new Unit(this.rp.combo.Attributes.CssStyle["TOP"]);
				// At design time the panel is placed below the combo, and heights under 22 are
				// raised to 22 so the panel never overlaps the edit box.
				Unit combHeight	= new Unit(  top.Value + (rp.combo.Height.Value < 22 ? 22 : rp.combo.Height.Value)  );
				Unit left		= new Unit(this.rp.combo.Attributes.CssStyle["LEFT"]);

				if(this.rp.combo.Page != null && 
					this.rp.combo.Page.Site != null && 
					this.rp.combo.Page.Site.DesignMode )
				{
					double leftCoor = left.Value;

					// adjust position of drop-down based on it's alignment
					// if drop-down is smaller than control
					if(panelStyle.Width.Value < rp.combo.Width.Value)
					{
						if(rp.DropDownAlignment == DropDownAlignment.Right)
						{
							leftCoor = leftCoor + rp.combo.Width.Value - panelStyle.Width.Value;
						}
						else if(rp.DropDownAlignment == DropDownAlignment.Center)
						{
							leftCoor = leftCoor + (rp.combo.Width.Value - panelStyle.Width.Value) / 2;
						}
					}

					left = new Unit(leftCoor);
				}
				
				this.wf( "TOP:{0};LEFT:{1};", combHeight, left );
			}
			if( !this.rp._showDesignTimeDropDown )
				this.w( "display:none;visibility:hidden;" );

			this.wl( "'>" );
			try
			{
				rp.combo._panel.RenderControl(output);
			}
			catch(Exception exInner)
			{
				// The inner exception is kept as the cause, so the original failure stays visible.
				throw new Exception("There was an error creating the child controls:", exInner);
			}
			this.wl( "</div>" );

			{
				this.renderInitialization();
			}
			
			return;
		}

		protected void renderInitialization()
		{
			if (IsDesign)
				return;

			this.iw("<script type='text/javascript'>");

            // Gettting script to initialize both calendar and control if there is no custom calendar
            string scriptID  = string.Empty;
			// With a custom calendar, an empty id is passed to igdc_initDateChooser, and only the
			// control itself is initialized.
			if (dateChooser.CustomCalendar == null)
			{
				scriptID = dateChooser.calendar.htmlID;
			}
			// The variable name and the element ids both come from rp.Name, so the client script
			// can find "_input", "_img" and "_container" by prefix.
			this.w("try{var o" + this.rp.Name + "=igdc_initDateChooser('" + this.rp.Name + "','"+ scriptID +"');}catch(e){window.status=\"Can't init script for WebDateChooser\";}");	
			
			this.wl("</script>");
		}
		protected void WriteStyles()
		{
			if (!hoverStyle)
				return;
			
			StringBuilder sb = new StringBuilder(120);
			sb.Append("\n<style type='text/css'>\n");
			sb.Append( WriteCssClass( this.rp.Name + "btnDef", dateChooser.DropButton.Style ) );
			sb.Append( WriteCssClass( this.rp.Name + "btnHov", dateChooser.DropButton.HoverStyle ) );
			sb.Append("</style>\n");
			this.w(sb.ToString());
		}

		protected string WriteCssClass( string name, System.Web.UI.WebControls.Style style )
		{
			StringBuilder sb = new StringBuilder();
			sb.Append("." + name);
			sb.Append("{");
			// The library Style gets its own writeStyles overload; any other WebControls style
			// goes through the generic one.
			if (style is Style)
			{
				sb.Append(writeStyles((Style)style, ""));
			}
			else
			{
				sb.Append(writeStyles(style));
			}
			sb.Append("}");
			sb.Append("\n");
			return sb.ToString();
		}

		protected override string ImagePath( string img )
		{
			// The common image prefix is removed so WebCalendar.ImagePath can resolve the bare
			// file name against the control's own image directory.
			if( img != null && img.StartsWith( "/ig_common/images/" ) )
			{
				img = img.Substring( "/ig_common/images/".Length );
			}

			img = WebCalendar.ImagePath( img, dateChooser );

			// A null from path resolution becomes an empty string so the src attribute is never
			// written as null.
			if( img != null )
				return img;

			return string.Empty;
		}

		#endregion

		#endregion Helper Classes and Methods
	}
}
