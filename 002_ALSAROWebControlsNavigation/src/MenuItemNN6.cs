/*
 * Renders a single menu item for Netscape 6-class browsers in one of three forms: a CSS-styled
 * text cell; an icon layout with optional left and right images around a label or image; or an
 * image button. Each form builds client-side handler strings by concatenation. These combine class
 * or image swaps, the sub-group expand and collapse calls from the two helpers at the end, drag
 * support for items of type grip, and the base class's click command. Rendering a grip item sets
 * Menu.IsMovable. Icon items advance the menu-wide Menu.PictureCount so their image ids differ
 * across the menu. RenderIconItem calls RenderImageItem for the middle cell when Image is set.
 */
using System;
using System.Xml;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace ALSARO.WebControls.Navigation 
{
    
    //******************************************************************
    //*** CLASS: MenuItemNN6
    //***
    //*** DESCRIPTION: Menu Item render class for Netscape 6
    //******************************************************************
    internal class MenuItemNN6 : MenuItemRenderBase
    {

        public MenuItemNN6(XmlElement node, MenuGroupRenderBase parentGroup, ASPnetMenu menu) : base(node, parentGroup, menu) { }

        public override void RenderCssItem(HtmlTextWriter output)
        {

            // Every attribute queued from here on goes onto the single td opened by RenderBeginTag
            // below; nothing is written before that tag.
            output.AddAttribute("class", CssClass);
            if(Alt != null)
                output.AddAttribute("title", Alt); 

            //"on mouse over", "on mouse out", "on mouse down" and "on click" commands
            string onMsOverCommand = "", onMsOutCommand = "", onMsDownCommand = "", onClickCommand = "";

            output.AddAttribute("style", "cursor:default;border-style:none;");
            
            //over and out effects
            if(CssClassOver!=null)
            {
                // The out command restores CssClass, so a hover always returns the cell to its
                // base class.
                onMsOverCommand = "this.className='"+CssClassOver+"';";
                onMsOutCommand = "this.className='"+CssClass+"';";                    
            }
            // The helper results are appended after the class swap. Each is empty when the menu is
            // disabled, CurrentRenderingLevel is 0 or the item has no sub-group.
            onMsOverCommand += generateSubGroupExpand();
            onMsOutCommand += generateSubGroupCollapse();

            //meny movability 
            if(ItemType=="grip")
            {
                // A grip item becomes a drag handle: mouse-down starts dragging the menu
                // identified by its ClientID, and mouse-up stops it.
                onMsOverCommand += "this.style.cursor='move';";
                onMsDownCommand = "aspnm_startDragging('"+Menu.ClientID+"', event);";
                output.AddAttribute("onmouseup", "aspnm_stopDragging(event);");
                Menu.IsMovable = true;
            }

            // onmouseout is emitted only together with onmouseover, keyed on the over command.
            // Both helpers test the same condition, so a collapse command always comes with a
            // non-empty expand command.
            if(onMsOverCommand!="") { 
                output.AddAttribute("onmouseover", onMsOverCommand);
                output.AddAttribute("onmouseout", onMsOutCommand); 
            }
            // The down-class swap is appended after any drag start, so a grip item with
            // CssClassDown runs both on mouse-down.
            if(CssClassDown!=null)
                onMsDownCommand = onMsDownCommand + "this.className='"+CssClassDown+"';";
            // onMsDownCommand starts as an empty string and is never null here, so onmousedown is
            // always written, possibly with an empty value.
            if(onMsDownCommand!=null)
                output.AddAttribute("onmousedown", onMsDownCommand);

            //click command
            onClickCommand = generateClickCommand();
            // An empty click command leaves the cell without an onclick attribute.
            if(onClickCommand!="")
                output.AddAttribute("onclick", onClickCommand);

            if(Width!=null)
                output.AddAttribute("width", Width.ToString());
            if(Height!=null)
                output.AddAttribute("height", Height.ToString());
            if(ClientSideID!=null)
                output.AddAttribute("id", ClientSideID);
            if(TextAlign!=null)
                output.AddAttribute("align", TextAlign);
            output.RenderBeginTag(HtmlTextWriterTag.Td);
            // The label is written as given, inside nobr when NoWrap is set so it stays on one
            // line.
            if (NoWrap)
                output.Write("<nobr>" + Label + "</nobr>");
            else
                output.Write(Label);
            output.RenderEndTag();
        
        }


        public override void RenderIconItem(HtmlTextWriter output)
        {

            // Width, height and title are queued for the outer td, which RenderBeginTag consumes
            // right after.
            if(Width!=null)
                output.AddAttribute("width", Width.ToString());
            if(Height!=null)
                output.AddAttribute("height", Height.ToString());
            if(Alt!=null)
                output.AddAttribute("title", Alt); 
            output.RenderBeginTag(HtmlTextWriterTag.Td);
            // These attributes, together with the event handlers built below, stay queued until
            // the inner table is opened further down.
            output.AddAttribute("style", "cursor:default;");
            output.AddAttribute("id", ClientSideID);
            output.AddAttribute("cellpadding", "0");
            output.AddAttribute("cellspacing", "0");
            output.AddAttribute("border", "0");
            // The inner table takes the item's Width, or fills the outer cell at 100% when none is
            // set.
            if(Width!=null)
                output.AddAttribute("width", Width.ToString());
            else
                output.AddAttribute("width", "100%");
            if(Height!=null)
                output.AddAttribute("height", Height.ToString());
     
            string leftIconID;
            // Each icon takes the next value of the shared PictureCount. With ClientID "m" and a
            // count of 4, a left and a right icon get m_icon_5 and m_icon_6.
            if(LeftIcon!=null)
            {
                Menu.PictureCount++;
                leftIconID = Menu.ClientID+"_icon_"+Menu.PictureCount.ToString();     
            }
            else
                leftIconID = null;

            string rightIconID;
            if(RightIcon!=null)
            {
                Menu.PictureCount++;
                rightIconID = Menu.ClientID+"_icon_" + Menu.PictureCount.ToString();
            }
            else
                rightIconID = null;

            //"on mouse over", "on mouse out", "on mouse down" and "on click" commands
            string onMsOverCommand = "", onMsOutCommand = "", onMsDownCommand = "", onClickCommand = "";

            // Unlike RenderCssItem, the table's own over and out handlers carry only the expand,
            // collapse and grip scripts; the class swap is queued for the row below.
            onMsOverCommand += generateSubGroupExpand();
            onMsOutCommand += generateSubGroupCollapse();

            //meny movability 
            if(ItemType=="grip")
            {
                onMsOverCommand += "this.style.cursor='move';";
                onMsDownCommand = onMsDownCommand + "aspnm_startDragging('"+Menu.ClientID+"', event);";
                output.AddAttribute("onmouseup", "aspnm_stopDragging(event);");
                Menu.IsMovable = true;
            }

            if(onMsOverCommand!="")
            {
                output.AddAttribute("onmouseover", onMsOverCommand);
                output.AddAttribute("onmouseout", onMsOutCommand); 
            }
            if(onMsDownCommand!=null)
                output.AddAttribute("onmousedown", onMsDownCommand);

            //click command
            onClickCommand = generateClickCommand();
            if(onClickCommand!="")
                output.AddAttribute("onclick", onClickCommand);

            // Opens the inner table with every attribute queued since the outer td; the class and
            // hover swap queued next belong to the Tr.
            output.RenderBeginTag(HtmlTextWriterTag.Table);
            if(CssClass!=null)
                output.AddAttribute("class", CssClass);
            if(CssClassOver!=null)
            {
                output.AddAttribute("onmouseover", "this.className='"+CssClassOver+"';");
                output.AddAttribute("onmouseout", "this.className='"+CssClass+"';");
            }
            output.RenderBeginTag(HtmlTextWriterTag.Tr);

            //left icon
            if(LeftIcon!=null)
            {
                // The left cell is as wide as the group's widest left icon, which keeps columns
                // aligned across items. Explicit icon sizes are copied only when present on the
                // item node. An item without a left icon, in a group whose MaxLeftIconWidth is
                // non-zero, gets a hidden placeholder cell of that width.
                output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth + "\">" +
                    "<img id=\"" + leftIconID+"\" "+
                    "src=\"" + LeftIcon + "\" border=\"0\" alt=\"\"");
                if(ItemNode.Attributes["LeftIconWidth"]!=null)
                    output.Write(" width=\"" + LeftIconWidth.ToString()+"\"");
                if(ItemNode.Attributes["LeftIconHeight"]!=null)
                    output.Write(" height=\"" + LeftIconHeight.ToString()+"\"");
                output.Write(" /></td>");
            }
            else if(ParentGroup.MaxLeftIconWidth!=0)
                output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth + "\"><span style=\"visibility:hidden;\">*</span></td>");

            //label or image button
            if(Image!=null)
                RenderImageItem(output);
            else
            {
                // The label cell is written as raw HTML and repeats the row's class and hover
                // swap, so the text cell changes class along with the row.
                output.Write("<td style=\"border-style:none;\" class=\"" + CssClass + "\" ");
                if(CssClassOver!=null)
                    output.Write("onmouseover=\"this.className='" + CssClassOver + "';\" onmouseout=\"this.className='" + CssClass + "';\"");
                if(TextAlign!=null)
                    output.Write(" align=\"" + TextAlign + "\"");
                if (NoWrap)
                    output.Write("><nobr>" + Label + "</nobr></td>");
                else
                    output.Write(">" + Label + "</td>");            
            }

            //right icon
            if(RightIcon!=null)
            {
                // The right icon follows the same rules as the left, right-aligned and sized by
                // MaxRightIconWidth, with the same placeholder cell when this item has none.
                output.Write("<td align=\"right\" style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\">" +
                    "<img id=\"" + rightIconID+"\" "+
                    "src=\"" + RightIcon + "\" border=\"0\" alt=\"\"");
                if(ItemNode.Attributes["RightIconWidth"]!=null)
                    output.Write(" width=\"" + RightIconWidth.ToString()+"\"");
                if(ItemNode.Attributes["RightIconHeight"]!=null)
                    output.Write(" height=\"" + RightIconHeight.ToString()+"\"");
                output.Write(" /></td>");
            }
            else if(ParentGroup.MaxRightIconWidth!=0)
                output.Write("<td align=\"right\" style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\"><span style=\"visibility:hidden;\">*</span></td>");
    
            // Closes, in order, the Tr, the inner table and the outer td opened through
            // RenderBeginTag; the cells written as raw text are already closed.
            output.RenderEndTag();
            output.RenderEndTag();
            output.RenderEndTag();

        }


        public override void RenderImageItem(HtmlTextWriter output)
        {
            // Builds the whole cell as one string and writes it only at the end, after the img and
            // closing tags have been appended.
            string itemHtmlCommand = "<td";
            if(Width!=null)
                itemHtmlCommand = itemHtmlCommand + " width=\"" + Width.ToString() + "\"";
            if(Height!=null)
                itemHtmlCommand = itemHtmlCommand + " height=\"" + Height.ToString() + "\"";
            if(Alt!=null)
                output.AddAttribute("title", Alt); 
            if(ClientSideID!=null)
                itemHtmlCommand = itemHtmlCommand + " id=\"" + ClientSideID + "\"";
            
            //"on mouse over", "on mouse out", "on mouse down" and "on click" commands
            string onMsOverCommand = "", onMsOutCommand = "", onMsDownCommand = "", onMsUpCommand = "", onClickCommand = "";

            //sub-group expanding
            onMsOverCommand = generateSubGroupExpand();
            // The td carries the expand and collapse scripts, so the sub-group opens when the
            // pointer enters the cell.
            onMsOutCommand = generateSubGroupCollapse();
            if(onMsOverCommand!="")
            {
                itemHtmlCommand = itemHtmlCommand + " onmouseover=\"" + onMsOverCommand + "\"";
                itemHtmlCommand = itemHtmlCommand + " onmouseout=\"" + onMsOutCommand + "\"";
            }
            itemHtmlCommand = itemHtmlCommand + ">";

            //click command
            onClickCommand = generateClickCommand();
            // When there is a click command, the image is wrapped in a javascript: link, and the
            // matching </a> is added further down under the same test.
            if(onClickCommand!="")
                 itemHtmlCommand = itemHtmlCommand + "<a href=\"javascript:"+onClickCommand+"\">";
           
            //image button
            itemHtmlCommand = itemHtmlCommand + "<img src=\"" + Image + "\" border=\"0\"";
            if(Width!=null)
                itemHtmlCommand = itemHtmlCommand + " width=\"" + Width.ToString() + "\"";
            if(Height!=null)
                itemHtmlCommand = itemHtmlCommand + " height=\"" + Height.ToString() + "\"";
            if(CssClass!=null)
                itemHtmlCommand = itemHtmlCommand + " class=\"" + CssClass + "\"";
            // alt is always written, as an empty value when Alt is null.
            itemHtmlCommand = itemHtmlCommand + " alt=\"" + (Alt==null ? "" : Alt) + "\"";

            //over and out effects
            if(ImageOver!=null)
            {
                // ImageOver replaces the strings used for the img's own handlers, while the td
                // keeps the expand scripts. Without ImageOver the strings still hold those
                // scripts, so the img repeats them.
                onMsOverCommand = "this.src='" + ImageOver + "';";
                onMsOutCommand = "this.src='" + Image + "';";
            }
           
            //meny movability 
            if(ItemType=="grip")
            {
                onMsOverCommand += "this.style.cursor='move';";
                onMsDownCommand = "aspnm_startDragging('"+Menu.ClientID+"', event);";
                onMsUpCommand = "aspnm_stopDragging(event);";
                Menu.IsMovable = true;
            }

            // These handlers go on the img tag, because the td's opening tag is already closed
            // with >.
            if(onMsOverCommand!="")
            {
                itemHtmlCommand = itemHtmlCommand + " onmouseover=\"" + onMsOverCommand + "\"";
                itemHtmlCommand = itemHtmlCommand + " onmouseout=\"" + onMsOutCommand + "\"";
            }

            //mouse down image
            if(ImageDown!=null)
                onMsDownCommand = onMsDownCommand + "this.src='" + ImageDown + "';";
            // For a grip item with ImageDown, mouse-down both starts dragging and swaps to the
            // down image.
            if(onMsDownCommand!="")
                itemHtmlCommand = itemHtmlCommand + " onmousedown=\"" + onMsDownCommand + "\"";
            //mouse up image
            if(onMsUpCommand!="")
                itemHtmlCommand = itemHtmlCommand + " onmouseup=\"" + onMsUpCommand + "\"";               
                                      
            //item closing
            itemHtmlCommand = itemHtmlCommand + " />";
            if(onClickCommand!="")
                itemHtmlCommand = itemHtmlCommand + "</a>";
            itemHtmlCommand = itemHtmlCommand + "</td>";

            //output
            output.Write(itemHtmlCommand);
 
        }


        //HELPERS ------------------------------------------------------------------------------------------------------------

        protected string generateSubGroupExpand()
        {                  
            // Produces the call that opens this item's child group. It is empty when the menu is
            // disabled, CurrentRenderingLevel is 0 or the item has no sub-group, and otherwise
            // begins with a space.
            string result = "";            
            if (Menu.Enabled && Menu.CurrentRenderingLevel != 0 && Util.ItemNodeHasSubgroup(ItemNode)) {
                //expand direction 
                string expandDirection;
                // An explicit ExpandDirection is honoured only in FreeStyle, and its value is
                // lowercased. Otherwise, top-level items of a ClassicHorizontal menu open
                // belowleft, items of an Icons menu open belowleft, those of a TreeView open as a
                // tree, and all other items open rightdown.
                if (Util.FindChildGroupNode(ItemNode).Attributes["ExpandDirection"]!=null && Menu.MenuStyle == ASPnetMenuStyle.FreeStyle)
                    expandDirection = Util.FindChildGroupNode( ItemNode ).Attributes["ExpandDirection"].Value.ToLower();
                else if (ItemNode.ParentNode == Menu.StartGroupNode
                    && Menu.MenuStyle == ASPnetMenuStyle.ClassicHorizontal)
                    expandDirection = "belowleft";
                else if (Menu.MenuStyle == ASPnetMenuStyle.Icons)
                    expandDirection = "belowleft";
                else if (Menu.MenuStyle == ASPnetMenuStyle.TreeView)
                    expandDirection = "tree";
                else
                    expandDirection = "rightdown";
                //expand offset   
                string expandOffsetX = "0", expandOffsetY = "0";
                // Offsets are copied verbatim from the child group node into the script,
                // defaulting to 0.
                if (Util.FindChildGroupNode(ItemNode).Attributes["ExpandOffsetX"]!=null)
                    expandOffsetX = Util.FindChildGroupNode(ItemNode).Attributes["ExpandOffsetX"].Value;
                if (Util.FindChildGroupNode(ItemNode).Attributes["ExpandOffsetY"]!=null)
                    expandOffsetY = Util.FindChildGroupNode(ItemNode).Attributes["ExpandOffsetY"].Value;
                //expand effect
                string expandEffect = getExpandEffect();                
                // With item m_i2, child group m_g3, direction rightdown, no offsets and
                // ExpandDelay 300, this builds " aspnm_itemMsOver('m_i2', 'm_g3', 'rightdown', 0,
                // 0, 300);". The child group must carry a ClientSideID attribute.
                result = " aspnm_itemMsOver('" + ClientSideID + "', '";
                result += Util.FindChildGroupNode(ItemNode).Attributes["ClientSideID"].Value + "', '";
                result += expandDirection + "', ";
                result += expandOffsetX + ", ";
                result += expandOffsetY + ", ";
                result += Menu.ExpandDelay.ToString() + ");";
            }
            return result;
        }


        /// <summary>
        /// Builds the matching close call under the same three conditions as the expand helper, so
        /// the two results are either both empty or both set.
        /// </summary>
        protected string generateSubGroupCollapse()
        {
            string result= "";
            if (Menu.Enabled && Menu.CurrentRenderingLevel != 0 
                && Util.ItemNodeHasSubgroup(ItemNode)) {
                // Passes the item, parent group and child group ids, the delay and the event, for
                // example aspnm_itemMsOut('m_i2', 'm_g1', 'm_g3', 300, event);
                result = "aspnm_itemMsOut('" + ClientSideID + "', '";
                result += ParentGroup.ClientSideID + "', '";           
                result += Util.FindChildGroupNode(ItemNode).Attributes["ClientSideID"].Value + "', ";
                result += Menu.ExpandDelay.ToString() + ", event);";
            }
            return result;
        }

    }
}
