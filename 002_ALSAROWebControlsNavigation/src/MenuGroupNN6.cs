/*
 * Renders one menu group as an HTML table for Netscape 6-class browsers and passes each menu-item
 * child to MenuItemNN6. RenderHorizontal and RenderVertical both place their rows between
 * RenderStart and RenderEnd, which open and close the same structure and so must be called as a
 * pair. The start group becomes a visible table with a group mouse-out handler. Every other group
 * is a hidden, absolutely positioned div around a table, shown and hidden by the aspnm_group*
 * script calls written here. Attributes queued with AddAttribute are consumed by the next
 * RenderBeginTag, so they are always added just before it.
 */
using System.Xml;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation 
{
    //******************************************************************
    //*** CLASS: MenuGroupNN6
    //***
    //*** DESCRIPTION: Menu Group render class for Netscape 6
    //******************************************************************
    internal class MenuGroupNN6 : MenuGroupRenderBase
    {

        public MenuGroupNN6(XmlElement node, ASPnetMenu menu)
            : base(node, menu)
        {
        }

        public override void RenderHorizontal(HtmlTextWriter output)
        {
            // All items share one row, so each item's cell sits beside the previous one.
            RenderStart(output);
            output.RenderBeginTag(HtmlTextWriterTag.Tr);
            for (int c = 0; c < GroupNode.ChildNodes.Count; c++)
                if (Util.IsNodeMenuItem(GroupNode.ChildNodes[c]))
                    RenderItem(output, GroupNode.ChildNodes[c]);
            output.RenderEndTag();
            RenderEnd(output);
        }

        public override void RenderVertical(HtmlTextWriter output)
        {
            RenderStart(output);
            // A row is opened for every child node, so a child that is not a menu item still
            // produces an empty row.
            for (int c = 0; c < GroupNode.ChildNodes.Count; c++)
            {
                output.RenderBeginTag(HtmlTextWriterTag.Tr);
                if (Util.IsNodeMenuItem(GroupNode.ChildNodes[c]))
                    RenderItem(output, GroupNode.ChildNodes[c]);
                output.RenderEndTag();
            }
            RenderEnd(output);
        }

        public override void RenderStart(HtmlTextWriter output)
        {
            string itemMsOutHandler, elementMsOver, elementMsOut;
            if (IsStartGroup())
            {
                //This is the start group
                output.AddAttribute("id", ClientSideID);
                // The default class aspnmG takes precedence over CssClass; with neither set, no
                // class is written.
                if (useDefaultStyle())
                    output.AddAttribute("class", "aspnmG");
                else if (CssClass != null)
                    output.AddAttribute("class", CssClass);
                output.AddAttribute("cellspacing", ItemSpacing.ToString());
                if (Width != null)
                    output.AddAttribute("width", Width.ToString());
                if (Height != null)
                    output.AddAttribute("height", Height.ToString());
                output.AddAttribute("cellpadding", "0");
                output.AddAttribute("border", "0");
                // The start group's mouse-out passes null in the two places where a sub-group
                // passes its parent item id and its grandparent group id.
                itemMsOutHandler = "aspnm_groupMsOut('" + ClientSideID + "', null, null, " + Menu.ExpandDelay + ", event);";
                if (Menu.Enabled)
                    output.AddAttribute("onmouseout", itemMsOutHandler);
                output.RenderBeginTag(HtmlTextWriterTag.Table);
            }
            else
            {
                //This is a sub-group
                output.Write("<div ");
                // The div is written as raw text rather than through RenderBeginTag, so RenderEnd
                // has to close it with a literal </div>.
                output.Write("id=\"" + ClientSideID + "\" ");
                if (useDefaultStyle())
                    output.Write("class=\"aspnmG\" ");
                else if (CssClass != null)
                    output.Write("class=\"" + CssClass + "\" ");
                elementMsOver = "aspnm_groupMsOver('" + ClientSideID + "')";
                elementMsOut = "aspnm_groupMsOut('" + ClientSideID + "', '";
                // Reads ClientSideID from the parent item node and from that item's own group
                // node; if either attribute is missing, the indexer returns null and .Value throws
                // a NullReferenceException.
                elementMsOut += GroupNode.ParentNode.Attributes["ClientSideID"].Value + "', '";
                elementMsOut += GroupNode.ParentNode.ParentNode.Attributes["ClientSideID"].Value + "', ";
                elementMsOut += Menu.ExpandDelay.ToString() + ", event)";
                // Sub-groups start hidden at 0,0 and above other content (z-index 999); the client
                // script is left to place and show them.
                output.Write("style=\"position:absolute;visibility:hidden;z-index:999;top:0px;left:0px;\" ");
                if (Menu.Enabled)
                {
                    output.Write("onmouseover=\"" + elementMsOver + "\" ");
                    output.Write("onmouseout=\"" + elementMsOut + "\" ");
                }
                output.Write(">");
                // Because the div was written directly, these queued attributes land on the inner
                // table.
                output.AddAttribute("cellspacing", ItemSpacing.ToString());
                if (Width != null)
                    output.AddAttribute("width", Width.ToString());
                if (Height != null)
                    output.AddAttribute("height", Height.ToString());
                output.AddAttribute("cellpadding", "0");
                output.AddAttribute("border", "0");
                output.RenderBeginTag(HtmlTextWriterTag.Table);
            }
        }

        public override void RenderEnd(HtmlTextWriter output)
        {
            if (IsStartGroup())
            {
                output.RenderEndTag();
            }
            else
            {
                // Closes the table opened in RenderStart; the raw div is not on the writer's tag
                // stack, so it is closed by hand after the table.
                output.RenderEndTag();
                output.Write("</div>");
            }
        }

        public override void RenderItem(HtmlTextWriter output, XmlNode itemNode)
        {
            // A new MenuItemNN6 wraps the node on each call, and an item whose IsVisible is false
            // writes nothing.
            MenuItemNN6 itemObj = new MenuItemNN6((XmlElement)itemNode, this, Menu);
            if (itemObj.IsVisible) itemObj.Render(output); 
        }

    }

}
