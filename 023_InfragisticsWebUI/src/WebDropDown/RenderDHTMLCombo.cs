/*
 * Produces the client markup for a drop-down combo from the render properties in rp.
 * RenderSpecificJavaScript writes one script block that declares two positional arrays,
 * igdrp_<Name>_Props and igdrp_<Name>_Events. RenderControl, which VisitObjects calls, emits a
 * one-row table holding either a text input or a value div plus the drop button image. It follows
 * this with an absolutely positioned container div around the rendered drop-down panel, then a
 * script that calls igdrp_initCombo with the name. Element ids are rp.Name plus _input, _value,
 * _img or _container. Subclasses append extra props through AppendExtraPropsToArray.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Drawing;
using Infragistics.WebUI.Shared;
using System.Text;

namespace Infragistics.WebUI.WebDropDown
{
	internal class RenderDHTMLCombo : ComboRendererBase
	{

		internal RenderDHTMLCombo(RenderProps props) : base(props)
		{

			if( rp.CompactRendering )
			{
				// set newLine and inchar to empty strings to reduce
				// vertical white space and keep html as clean as possible
				newLine = "";
				inchar = "";
			}

		}

		/// <summary>
		/// Always returns a space followed by newLine, and adds a script that raises a browser
		/// alert only when rp.demo0 is set.
		/// </summary>
		public override string RenderGeneralJavaScript()
		{
			StringBuilder sb = new StringBuilder( 64 );

			sb.Append(" ");
			sb.Append(newLine);
			if (rp.demo0)
				{
				sb.Append("<script type=\"text/javascript\">" + newLine);
				sb.Append("\talert(\"WebDropDown Trial Version.  Copyright 2003-2005, Infragistics, Inc.  All rights reserved.\");");
				sb.Append("</script>");
				}  // end if rp.demo0

			return sb.ToString();
		}

		/// <summary>
		/// Both array declarations share one script block, wrapped in HTML comment markers inside
		/// the script tag.
		/// </summary>
		public override string RenderSpecificJavaScript()
		{

            StringBuilder sb = new StringBuilder();

            sb.Append( "<script type=\"text/javascript\"><!--" );
            sb.Append( "\n" );
            sb.Append( RenderComboProps() );
            sb.Append( RenderClientSideEvents() );
            sb.Append( " --></script>" );

            return sb.ToString();

		}

		/// <summary>
		/// Elements are read by position: 0 UniqueID, 1 button array, 2 effects array, 3 edit
		/// class, 4 panel class, 5 HideDropDowns, 6 Editable, 7 ReadOnly, 8 alignment code, 9
		/// AutoCloseUp, 10 ShowDropDown, then any extras.
		/// </summary>
		protected string RenderComboProps()
		{

			StringBuilder sb = new StringBuilder();

			sb.Append("igdrp_" + rp.Name + "_Props=[" + newLine);

			// index 0: UniqueID
			sb.Append("'"+rp.UniqueID+"',");  // Array element index:0

			// index 1: dd buttons
			string buttonImg = rp.DropButton.ImageUrl1;
			// Both button URLs pass through ImagePath before being placed in single quotes; the
			// first entry matches the src later given to the _img element.
			sb.Append("['"+ImagePath(buttonImg)+"',");  // default button
			buttonImg = rp.DropButton.ImageUrl2;
			sb.Append("'"+ImagePath(buttonImg)+"',");   // hover button
			sb.Append("'"+rp.ResolveDropButtonClassName(StyleType.Default)+"'");  // default button class
			sb.Append(",'"+rp.ResolveDropButtonClassName(StyleType.Hover)+"'"); // hover button class
			sb.Append("],");  // Array element index:1

			// index 2: dd effects
			// duration
			// opacity
			// animation effect
			// shadowColor
			// shadowWidth
			// direction

			sb.Append("[\"" +
				rp.ExpandEffects.Duration.ToString() + "\",\"" +		//duration
				rp.ExpandEffects.Opacity.ToString() + "\",\"" +		//opacity
				rp.ExpandEffects.Type.ToString() + "\",\"" +		//animation effect
				System.Drawing.ColorTranslator.ToHtml(
				rp.ExpandEffects.ShadowColor) + "\",\"" +				//shadowColor
				rp.ExpandEffects.ShadowWidth + "\",\"" +				//shadowWidth
				"0\"" +													//direction
				"],");													//end of dd effects

			// index 3: classes
			sb.Append("\""+rp.ResolveEditStyleClassName()+"\"");
			// The panel class is its own array element, so the boolean entries start at position
			// 5.
			sb.Append(",\""+rp.ResolvePanelStyleClassName()+"\"");

			// index 4: bool list
			sb.Append("," + (rp.HideDropDowns ? "true," : "false,"));
			sb.Append((rp.Editable ? "true," : "false,"));
			sb.Append((rp.ReadOnly ? "true," : "false,"));
			// Alignment is sent as a number: Left 0, Center 1, Right 2; any other value writes no
			// digit and leaves that slot empty.
			switch (rp.DropDownAlignment)
			{
				case DropDownAlignment.Left:
					sb.Append( "0" );
					break;
				case DropDownAlignment.Center:
					sb.Append( "1" );
					break;
				case DropDownAlignment.Right:
					sb.Append( "2" );
					break;
			}
			sb.Append( rp.AutoCloseUp ? ",true" : ",false" );
			sb.Append( rp.ShowDropDown ? ",true" : ",false" );
            // Called after ShowDropDown with no separator, so an override must begin each added
            // element with a comma.
            AppendExtraPropsToArray( sb );

			// The terminator uses a fixed \r\n, so it stays even when compact rendering has
			// blanked newLine.
			sb.Append("];\r\n");

			return sb.ToString();

		}

		/// <summary>
		/// Empty by default, leaving the array at eleven elements.
		/// </summary>
		protected virtual void AppendExtraPropsToArray( StringBuilder s ){}

		/// <summary>
		/// Builds nine [handler, 0] pairs in a fixed order; each handler name is placed inside
		/// double quotes as it stands.
		/// </summary>
		protected string RenderClientSideEvents()
		{

			StringBuilder sb = new StringBuilder();

			sb.Append("igdrp_" + rp.Name + "_Events = [\n");
			sb.Append("[\"" + rp.ClientSideEvents.InitializeCombo + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.BeforeDropDown + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.AfterDropDown + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.BeforeCloseUp + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.AfterCloseUp + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.EditKeyDown + "\",0],");
			sb.Append("[\"" + rp.ClientSideEvents.EditKeyUp + "\",0],");
            sb.Append("[\"" + rp.ClientSideEvents.ValueChanged + "\",0],");
            sb.Append("[\"" + rp.ClientSideEvents.TextChanged + "\",0]");
			sb.Append("];\r\n");

			return sb.ToString();

		}


		public override void VisitObjects( HtmlTextWriter htmlWriter )
		{
			this.RenderControl( htmlWriter );
		}

		public void RenderControl( HtmlTextWriter output )
        {
            // The hidden data field is written before the table.
            this.writeHiddenDataField();
            this.wl("<table id='" + this.rp.Name + "' cellpadding=0 cellspacing=0 ");

            this.w(" style='" + writeStyles(this.rp.Style));

            // Copies each inline CSS entry of the combo into the table style, matching the key
            // case-insensitively. A height whose numeric part is under 22 becomes 22px: "15px"
            // gives 15 and is raised, while "30px" is kept. A percentage such as "10%" also yields
            // 10 and is raised.
            if (rp.combo.Attributes.CssStyle != null)
            {
                int intHeight;
                foreach (string s in this.rp.combo.Attributes.CssStyle.Keys)
                {
                    string cssValue = rp.combo.Attributes.CssStyle[s];
                    if (s.ToLower(System.Globalization.CultureInfo.InvariantCulture) == "height")
                    {
                        // a height below the default height of 22px is raised to 22px.
                        intHeight = (int)new System.Web.UI.WebControls.Unit(cssValue, System.Globalization.CultureInfo.InvariantCulture).Value;
                        if (intHeight < 22)
                            cssValue = "22px";
                    }
                    this.w(s + ":" + cssValue + ";");
                }
            }
            this.w(this.writeStyles(this.rp.Style));
            this.wl("'>");

			wl("<TR>");
			wl("<TD style=\"width:100%;\" align=\"left\" >");

            // Back and fore colours are added only when set, and apply to the inner input or div
            // rather than the table.
            StringBuilder sStyle = new StringBuilder();
            if (this.rp.Style.BackColor != Color.Empty)
            {
                string backColor = ColorTranslator.ToHtml(this.rp.Style.BackColor);
                sStyle.Append(String.Format("background-color:{0};", backColor));
            }
            if (this.rp.Style.ForeColor != Color.Empty)
            {
                string foreColor = ColorTranslator.ToHtml(this.rp.Style.ForeColor);
                sStyle.Append(String.Format("color:{0};", foreColor));
            }
            // An editable combo gets a text input showing combo.Text; otherwise an empty div takes
            // its place with the same tabindex, title and colour handling.
            if (this.rp.Editable)
            {
                string editId = this.rp.Name + "_input";

                // The value sits in single quotes, so EncodeAttributeValue also turns ' into
                // &#39;.
                this.wf("<input type=text id='{0}' value='{1}' ", editId, EncodeAttributeValue(this.rp.combo.Text) );

                // tabindex is written unless TabIndex is -1.
                if (this.rp.combo.TabIndex != -1)
                {
                    this.wf("tabindex='{0}'", this.rp.combo.TabIndex);
                }
                if (this.rp.combo.ToolTip != null && this.rp.combo.ToolTip.Length> 0 )
                {
                    // The title sits in double quotes, so only double quotes need replacing.
                    this.wf("title=\"{0}\"", this.rp.combo.ToolTip.Replace("\"", "&quot;"));
                }

                this.w("style='width:100%;height:100%;");
                this.w(sStyle.ToString());
                wl("padding-left:3px;border-style:none;'>");
            }
            else
            {
                string valueId = this.rp.Name + "_value";
                this.wf("<div id='{0}' ", valueId);
                if (this.rp.combo.TabIndex != -1)
                {
                    this.wf("tabindex='{0}'", this.rp.combo.TabIndex);
                }
                if (this.rp.combo.ToolTip != null && this.rp.combo.ToolTip.Length > 0 )
                {
                    this.wf("title=\"{0}\"", this.rp.combo.ToolTip.Replace("\"", "&quot;"));
                }


                this.w("style='float:left;height:100%;white-space:nowrap;overflow:hidden;");
                this.w(sStyle.ToString());
                w("padding-left:3px;border-style:none'>");
                w("</div>");
            }
            wl("</TD>");
            wl("<TD align=\"right\" >");
            // The button starts with the default image (ImageUrl1).
            string imgId = this.rp.Name + "_img";
            this.wf("<img id='{0}' vspace='0' hspace='0' ", imgId);
            string imgSrc = this.rp.DropButton.ImageUrl1;
            this.wf("src='{0}' style='{1}'>", ImagePath(imgSrc), writeStyles(this.rp.DropButton.Style));
            wl("</TD>");
            wl("</TR>");
            wl("</TABLE>");

            // The panel is set to 100% so that it fills the container div, whose size comes from
            // panelStyle.
            this.rp.combo.DropDownPanel.Height = System.Web.UI.WebControls.Unit.Percentage(100);
            this.rp.combo.DropDownPanel.Width = System.Web.UI.WebControls.Unit.Percentage(100);

            // With no panel width set, the drop-down takes the combo's width.
            Style panelStyle = this.rp.PanelStyle;
            if (panelStyle.Width.IsEmpty)
                panelStyle.Width = this.rp.combo.Width;
            // The drop-down sits below the combo: TOP plus the combo height, with the height never
            // below 22. For example, TOP 100px and Height 18 give 100 + 22 = 122.
            System.Web.UI.WebControls.Unit top = new System.Web.UI.WebControls.Unit(rp.combo.Attributes.CssStyle["TOP"]);
            double dTop = top.Value;
            double dHeight;
            if (this.rp.combo.Height.Value >= 22)
                dHeight = this.rp.combo.Height.Value;
            else
                dHeight = 22;

            System.Web.UI.WebControls.Unit dTopOffset = new System.Web.UI.WebControls.Unit(dTop + dHeight);
            System.Web.UI.WebControls.Unit dLeftOffset = new System.Web.UI.WebControls.Unit(rp.combo.Attributes.CssStyle["LEFT"]);

            // Only in design mode, a panel narrower than the combo is shifted by alignment. With
            // widths 200 and 120, Right adds 80 to left, Center adds 40, and Left adds nothing.
            if (rp.combo.Page != null && rp.combo.Page.Site != null &&
                rp.combo.Page.Site.DesignMode)
            {
                double left = dLeftOffset.Value;
                if (panelStyle.Width.Value < this.rp.combo.Width.Value)
                {
                    if (rp.DropDownAlignment == Infragistics.WebUI.WebDropDown.DropDownAlignment.Right)
                    {
                        left += (this.rp.combo.Width.Value - panelStyle.Width.Value);
                    }
                    else
                        if (rp.DropDownAlignment == Infragistics.WebUI.WebDropDown.DropDownAlignment.Center)
                    {
                        left += (this.rp.combo.Width.Value - panelStyle.Width.Value) / 2;
                    }
                }
                dLeftOffset = new System.Web.UI.WebControls.Unit(left);
            }

            string divId = this.rp.Name + "_container";
            //Render drop down panel
            this.wf("<div id='{0}' style='z-index:10000;position:absolute;", divId);

            // Explicit TOP and LEFT are written only in design mode.
            if (rp.combo.Page != null && rp.combo.Page.Site != null &&
                rp.combo.Page.Site.DesignMode)
            {
                this.wf("TOP:{0};LEFT:{1};", dTopOffset, dLeftOffset);
            }
            wl(this.writeStyles(panelStyle));
            // The container is hidden unless _showDesignTimeDropDown is set.
            if (!rp._showDesignTimeDropDown)
            {
                w("display:none;visibility:hidden;");
            }
            wl("'>");

			//Render Control Template
			try { this.rp.combo.DropDownPanel.RenderControl( output ); }
			catch (System.Exception err) { throw new System.Exception("There was an error creating the child controls:", err); }

            // Any exception from rendering the panel is rethrown wrapped, so this closing tag is
            // not reached in that case.
            wl("</div>");

			// The init script comes last, after the table and container with these ids in the
			// page.
			this.renderInitialization();

        }




		/// <summary>
		/// A null value yields an empty string; the extra replace covers the single quote, which
		/// the attribute encoding leaves as is.
		/// </summary>
		private static string EncodeAttributeValue(string value)
		{
			if (value == null)
				return String.Empty;
			return HttpUtility.HtmlAttributeEncode(value).Replace("'", "&#39;");
		}

		/// <summary>
		/// Declares a page-level variable named o&lt;Name&gt; holding the result of igdrp_initCombo
		/// for this combo.
		/// </summary>
		protected void renderInitialization()
		{
			iw("<script type='text/javascript'> <!--" + "\n");

			this.iw("\tvar o" + rp.Name + " = igdrp_initCombo('" + rp.Name + "');" + "\n");

			iw("//--> </script>" + "\n");

		}

	}
}
