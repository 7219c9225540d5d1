/*
 * Renders one XML menu group as an HTML table, laid out like the default group renderer, but with
 * client-side mouse handlers that call the aspnm_ script functions. RenderStart queues the table
 * attributes and the handler scripts. RenderHorizontal and RenderVertical fill the table with rows
 * and cells, and RenderEnd closes it. Each menu item child is rendered through a MenuItemIE4 when
 * it is visible. The handlers are attached only while the menu is enabled.
 */
using System.Web.UI;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{
	internal class MenuGroupIE4 : MenuGroupRenderBase
	{
		// rendering
		public MenuGroupIE4(XmlElement node, ASPnetMenu menu) : base(node, menu) {
		}
		
		// horizontal rendering
		public override void RenderHorizontal(HtmlTextWriter output) {
			this.RenderStart(output);
			output.RenderBeginTag("tr");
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
			if (!this.IsStartGroup())
				output.AddAttribute("style", "position:absolute;visibility:hidden;z-index:999;left:0px;top:0px;");
			
			if ( IsStartGroup() && !this.Menu.Width.IsEmpty )
				output.AddAttribute("width", "100%");
			else if (Width!=null)	output.AddAttribute("width", Width.ToString());

			if ( IsStartGroup() && !this.Menu.Height.IsEmpty )
				output.AddAttribute("height", "100%");
			else if (Height!=null)	output.AddAttribute("height", Height.ToString());

			output.AddAttribute("cellpadding", "0");
			output.AddAttribute("border", "0");

			string mouseOver;
			string mouseOut ;
			string mouseOutDown;
			// A nested group reports mouse over and mouse out with its own id, its parent node's
			// id and its grandparent node's id, so both ancestors must carry a ClientSideID
			// attribute. Example: group g2 under node i3 under g1, with delay 200, gives
			// aspnm_groupMsOut('g2', 'i3', 'g1', 200, null).
			if ( ! this.IsStartGroup()  ) {
			mouseOver = "aspnm_groupMsOver('" + ClientSideID + "')";
			// The readyState test makes the handler do nothing until the page has finished
			// loading.
			mouseOut = "if (document.readyState == 'complete') aspnm_groupMsOut('" + ClientSideID + "', '"; 
			mouseOut += GroupNode.ParentNode.Attributes["ClientSideID"].Value + "', '";
			mouseOut += GroupNode.ParentNode.ParentNode.Attributes["ClientSideID"].Value + "', ";
			mouseOut += Menu.ExpandDelay.ToString() + ", ";
			mouseOut += getCollapseEffect();
			mouseOut += ");";

		
			if ( this.Menu.Enabled ) {	
				output.AddAttribute("onmouseover", mouseOver );
				output.AddAttribute("onmouseout", mouseOut );
			}
			} else {
				// The start group has no ancestors to pass, so it reports only mouse out, with
				// null in their places.
				mouseOutDown = "if (document.readyState == 'complete') aspnm_groupMsOut('"  + ClientSideID + "', null, null, " 
					+ Menu.ExpandDelay + ");";
				if ( this.Menu.Enabled ) output.AddAttribute("onmouseout", mouseOutDown );
			}

			output.AddStyleAttribute("z-index", "999" );

			output.RenderBeginTag("table");
		}

		/// <summary>
		/// Returns the JavaScript text null, which is inserted unquoted as the last argument of
		/// aspnm_groupMsOut.
		/// </summary>
		protected string getCollapseEffect() {
			return "null";
		}

		public override void RenderEnd(HtmlTextWriter output) {
			output.RenderEndTag();
		}

		public override void RenderItem(HtmlTextWriter output, XmlNode itemNode) {
			MenuItemIE4 item = new MenuItemIE4((XmlElement)itemNode, this, this.Menu);
			
			if ( item.IsVisible == true )
				item.Render(output);

		}
	}
}
