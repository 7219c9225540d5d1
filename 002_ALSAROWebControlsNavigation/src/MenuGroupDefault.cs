/*
 * Renders one XML menu group as an HTML table. RenderHorizontal or RenderVertical opens the table
 * through RenderStart, fills it with rows and cells, and closes it through RenderEnd. Only child
 * nodes that Util.IsNodeMenuItem accepts reach RenderItem, which wraps each one in a
 * MenuItemDefault and writes its cell when it is visible. The attributes queued in RenderStart
 * land on the table because HtmlTextWriter applies pending attributes to the next RenderBeginTag.
 */
using System.Web.UI;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{
	internal class MenuGroupDefault : MenuGroupRenderBase
	{
		// rendering
		public MenuGroupDefault(XmlElement node, ASPnetMenu menu) : base(node, menu) {
		}
		
		// horizontal rendering
		public override void RenderHorizontal(HtmlTextWriter output) {
			this.RenderStart(output);
			output.RenderBeginTag("tr");
			// All items share this single row, so each one adds cells side by side.
			for (int i=0; i<GroupNode.ChildNodes.Count; i++) {
				if (Util.IsNodeMenuItem(GroupNode.ChildNodes[i]))
					this.RenderItem(output, GroupNode.ChildNodes[i]);
			}

			output.RenderEndTag();
			this.RenderEnd(output);
		}
		
		// vertical rendering
		public override void RenderVertical(HtmlTextWriter output) {
			this.RenderStart(output);
			for (int i=0; i<GroupNode.ChildNodes.Count; i++) {
				// The row is opened before the item test, so every child node, item or not, yields
				// a tr.
				output.RenderBeginTag("tr");
				if (Util.IsNodeMenuItem(GroupNode.ChildNodes[i]))
					this.RenderItem(output, GroupNode.ChildNodes[i]);
				output.RenderEndTag();
			}
			this.RenderEnd(output);
		}
		
		// rendering
		public override void RenderStart(HtmlTextWriter output) {

			if (  this.useDefaultStyle() ) 	output.AddAttribute( "class", "aspnmG" );
			else {
				if ( CssClass != null ) output.AddAttribute( "class", CssClass );
			}

			output.AddAttribute("cellspacing", this.ItemSpacing.ToString());
			if (ClientSideID!=null)
				output.AddAttribute("id", ClientSideID);
			// Groups other than the start group are written hidden and absolutely positioned at
			// the page origin.
			if (!this.IsStartGroup())
				output.AddAttribute("style", "position:absolute;visibility:hidden;z-index:999;left:0px;top:0px;");
			
			// A start group stretches to 100% when the menu itself has a width; otherwise the
			// group's own Width is used if it is set. Height follows the same rule below.
			if ( IsStartGroup() && !this.Menu.Width.IsEmpty )
				output.AddAttribute("width", "100%");
			else 
			if (Width!=null)	output.AddAttribute("width", Width.ToString());

			if ( IsStartGroup() && !this.Menu.Height.IsEmpty )
				output.AddAttribute("height", "100%");
			else 
			if (Height!=null)	output.AddAttribute("height", Height.ToString());

			output.AddAttribute("cellpadding", "0");
			output.AddAttribute("border", "0");
			output.RenderBeginTag("table");
		}

		public override void RenderEnd(HtmlTextWriter output) {
			output.RenderEndTag();
		}

		public override void RenderItem(HtmlTextWriter output, XmlNode itemNode) {
			MenuItemDefault item = new MenuItemDefault((XmlElement)itemNode, this, this.Menu);
			
			if ( item.IsVisible == true )
				item.Render(output);

		}
	}
}
