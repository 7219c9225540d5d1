/*
 * Writes the plain HTML for one menu item as table cells. The result is a text cell with an
 * optional link, an image cell, or an icon layout that nests a one-row table holding the left
 * icon, content and right icon cells. RenderIconItem calls RenderImageItem when an Image is set
 * and RenderCssItem otherwise, so each of those must write exactly one complete td. No client-side
 * handlers are attached here.
 */
using System.Drawing;
using System.Web.UI;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{
	internal class MenuItemDefault : MenuItemRenderBase
	{
		// rendering
		public MenuItemDefault(XmlElement node, MenuGroup parentGroup, ASPnetMenu menu) : base(node, parentGroup, menu) {
		}
		
		// text rendering
		public override void RenderCssItem(HtmlTextWriter output) {

			output.AddAttribute("class", this.CssClass);
			if (Width!=null)		output.AddAttribute("width", Width.ToString());
			if (Height!=null)	output.AddAttribute("height", Height.ToString());

			if (ClientSideID!=null)	output.AddAttribute("id", ClientSideID);

			// href and target are queued after the td is begun, so they land on the anchor. class
			// is then queued again for the inner font element.
			output.RenderBeginTag( "td" );
			if (URL!=null) {
				output.AddAttribute("href", URL);
				if (URLTarget!=null)
					output.AddAttribute("target", URLTarget);
				output.RenderBeginTag("a");
				output.AddAttribute("class", this.CssClass);
				output.RenderBeginTag("font");				
			}

			output.Write( Label );
			
			if ( URL != null ) 
			{
				// Closes the font element and then the anchor; the td is closed below.
				output.RenderEndTag();
				output.RenderEndTag();
			}

			output.RenderEndTag();
		}

		
		// image rendering
		public override void RenderImageItem(HtmlTextWriter output) {

			// Built as one raw string rather than through queued attributes. The img gets the same
			// width and height as its cell, and alt is always written, empty when Alt is null.
			string itemString	= "<td";
			if (Width!=null)		itemString += " width=\"" + Width.ToString() + "\"";
			if (Height!=null)	itemString += " height=\"" + Height.ToString() + "\"";
			if (ClientSideID!=null)	itemString += " id=\"" + ClientSideID + "\"";
			itemString += ">";

			if (URL!=null) {
				itemString += "<a href=\"" + URL + "\"";
				if (URLTarget!=null)
					itemString += " target=\"" + URLTarget + "\"";
				itemString += ">";
			}

			itemString += "<img src=\"" + Image + "\" border=\"0\"";
			if (Width!=null)		itemString += " width=\"" + Width.ToString() + "\"";
			if (Height!=null)	itemString += " height=\"" + Height.ToString() + "\"";
			if (CssClass!=null)	itemString += " class=\"" + CssClass + "\"";
			itemString += " alt=\"" + (Alt==null ? "" : Alt) + "\"";
			itemString += " />";

			if (URL!=null) itemString += "</a>";

			itemString += "</td>";
			output.Write( itemString );
		}

		// icon rendering
		public override void RenderIconItem(HtmlTextWriter output) {

			if ( Width != null)
				output.AddAttribute( "width", Width.ToString() );
			if ( Height != null)
				output.AddAttribute( "height", Height.ToString() );

			if ( Alt != null )
				output.AddAttribute( "title", Alt );


			// Width, height and title go on the outer td. The class, id and layout attributes
			// queued after it go on the nested table.
			output.RenderBeginTag( "td" );

			if ( CssClass != null )
				output.AddAttribute( "class", CssClass );

			if ( ClientSideID != null )
				output.AddAttribute( "id", ClientSideID );

			output.AddAttribute( "cellpadding", "0" );
			output.AddAttribute( "cellspacing", "0" );
			output.AddAttribute( "border", "0" );
			output.AddAttribute( "width", "100%" );
			output.RenderBeginTag("table");
			output.RenderBeginTag("tr");

			// The left icon cell is opened with its img tag left unclosed, so the block below can
			// append an explicit width and height before closing both. Without a left icon, an
			// empty cell of the group's MaxLeftIconWidth keeps the columns aligned with items that
			// have one. At width 0 nothing is written.
			if (LeftIcon != null)
				output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth + "\"><img src=\"" + LeftIcon + "\" border=\"0\" alt=\"\"");
			else
				if ( ParentGroup.MaxLeftIconWidth != 0 )
					output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth + "\"></td>");

			if (LeftIcon != null) {
				if ( ItemNode.Attributes["LeftIconWidth"] !=null)
					output.Write(" width=\"" + LeftIconWidth.ToString() + "\"");
				if ( ItemNode.Attributes["LeftIconHeight"] !=null)
					output.Write(" height=\"" + LeftIconHeight.ToString() + "\"");
				
				output.Write(" /></td>");
			}

			// Either branch writes its own complete td inside the nested row.
			if ( Image != null )
				RenderImageItem( output );
			else 
				RenderCssItem( output );

			// The right icon mirrors the left icon: the cell width comes from the group, and the
			// img size comes only from the item node's attributes.
			if (RightIcon != null) {
				output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\"><img src=\"" + RightIcon + "\" border=\"0\" alt=\"\"");

				if ( ItemNode.Attributes["RightIconWidth"] !=null)
					output.Write(" width=\"" + RightIconWidth.ToString() + "\"");
				if ( ItemNode.Attributes["RightIconHeight"] !=null)
					output.Write(" height=\"" + RightIconHeight.ToString() + "\"");
				
				output.Write(" /></td>");
				
			}
			else
				if ( ParentGroup.MaxRightIconWidth != 0 )
					output.Write("<td align=\"right\" style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\"></td>");

			// Closes the tr, the nested table and the outer td, in that order.
			output.RenderEndTag();
			output.RenderEndTag();
			output.RenderEndTag();
			
		}
	}
}
