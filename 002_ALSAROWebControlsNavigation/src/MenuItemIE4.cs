/*
 * Writes one menu item as table cells with client-side handlers that call the aspnm_ script
 * functions. aspnm_updateCell is given the classes and image sources for the over, out, down and
 * up states. aspnm_itemMsOver and aspnm_itemMsOut expand and collapse a child group, and
 * aspnm_startDragging and aspnm_stopDragging serve a grip item. Each render method builds its
 * handler strings first and attaches them to the element that carries the item's ClientSideID.
 * Rendering also changes the menu: image ids draw on the shared Menu.PictureCount, and a grip item
 * sets Menu.IsMovable. Every handler is wrapped in a document.readyState check.
 */
using System;
using System.Drawing;
using System.Web.UI;
using System.Xml;
using System.Text;

namespace ALSARO.WebControls.Navigation
{
	/// <summary>
	/// Its output has the same structure as the default item renderer. It adds the handler scripts
	/// and the ids on icons and images that those scripts look up.
	/// </summary>
	internal class MenuItemIE4 : MenuItemRenderBase
	{
		// rendering
		public MenuItemIE4(XmlElement node, MenuGroup parentGroup, ASPnetMenu menu) : base(node, parentGroup, menu) {
		}
		
		// text rendering
		public override void RenderCssItem(HtmlTextWriter output) {


			// The text cell itself carries the class, tooltip, handlers and id, so the scripts
			// update this td directly.
			output.AddAttribute("class", this.CssClass);
			if ( Alt != null ) output.AddAttribute( "title", Alt );

			// event handling
			string mouseOver		="";
			string mouseOut			="";
			string mouseDown		="";
			string mouseUp			="";
			string clickCommand		="";

			// mouse over effect
			if ( ( CssClassOver != null )  || ( ChildExpandedCssClass != null) ) {
				
				// On over, the cell switches to CssClassOver. On out, it returns to CssClass, and
				// the last argument is the class shown while the child group is expanded, falling
				// back to CssClassOver. The six nulls keep that argument in the tenth position,
				// counting the mode as the first. The icon and image variants use the same slot
				// for the expanded class.
				StringBuilder sb = new StringBuilder();
				sb.Append( "if (document.readyState == 'complete') aspnm_updateCell('over', ");
				sb.Append( Util.JavaScriptLiteral( ClientSideID) + ", " );
				sb.Append( Util.JavaScriptLiteral( CssClassOver ) + ");" );
				mouseOver += Util.StripTrailingNullParameters( sb.ToString() );

				StringBuilder sbOut = new StringBuilder();
				sbOut.Append( "if (document.readyState == 'complete') aspnm_updateCell('out', ");
				sbOut.Append( Util.JavaScriptLiteral( ClientSideID) + ", " );
				sbOut.Append( Util.JavaScriptLiteral( CssClass ) + ", " );
				sbOut.Append( "null, null, null, null, null, null, " );
				sbOut.Append( Util.JavaScriptLiteral( ChildExpandedCssClass != null ? ChildExpandedCssClass : CssClassOver ) + ");" );
				mouseOut += Util.StripTrailingNullParameters( sbOut.ToString() );
			}

			// The expansion scripts are appended after the class swap, so on over the cell
			// restyles first and then asks for its child group to open.
			mouseOver	+= generateSubGroupExpand();
			mouseOut	+= generateSubGroupCollapse();

			// dragging
			if ( ItemType == "grip" ) {
				// A grip item shows a move cursor and starts dragging the whole menu on mouse
				// down. Marking the menu movable here is a side effect of rendering.
				mouseOver		+= "this.style.cursor='move';";
				mouseDown		+= "aspnm_startDragging('" + Menu.ClientID + "');";
				mouseUp			+= "aspnm_stopDragging();";
				this.Menu.IsMovable = true;
			}
			

			// mouse down effect
			if ( CssClassDown != null ) {
				// Down switches to CssClassDown. Up goes back to CssClassOver, because the pointer
				// is still over the cell when the button is released. These are appended after any
				// grip scripts.
				StringBuilder sb = new StringBuilder();
				sb.Append( "if (document.readyState == 'complete') aspnm_updateCell('down', ");
				sb.Append( Util.JavaScriptLiteral( ClientSideID) + ", " );
				sb.Append( Util.JavaScriptLiteral( CssClassDown ) + ");" );
				mouseDown += Util.StripTrailingNullParameters( sb.ToString() );

				StringBuilder sbUp = new StringBuilder();
				sbUp.Append( "if (document.readyState == 'complete') aspnm_updateCell('up', ");
				sbUp.Append( Util.JavaScriptLiteral( ClientSideID) + ", " );
				sbUp.Append( Util.JavaScriptLiteral( CssClassOver ) + ");" );
				mouseUp += Util.StripTrailingNullParameters( sbUp.ToString() );
			}
			
			clickCommand = generateClickCommand();

			// set attributes
			output.AddAttribute("onmousemove", "return false;" );
			output.AddAttribute("ondblclick", "return false;" );


			// Empty handler strings are skipped. An item with no effects and no subgroup therefore
			// gets only the mousemove and dblclick cancels.
			if ( mouseOver != "" )		output.AddAttribute("onmouseover", mouseOver);
			if ( mouseOut != "" )		output.AddAttribute("onmouseout", mouseOut);
			if ( mouseDown != "" )		output.AddAttribute("onmousedown", mouseDown);
			if ( mouseUp != "" )		output.AddAttribute("onmouseup", mouseUp );
			if ( clickCommand != "" )	output.AddAttribute("onclick", clickCommand);

			if (Width!=null)		output.AddAttribute("width", Width.ToString());
			if (Height!=null)	output.AddAttribute("height", Height.ToString());
			if (ClientSideID!=null)	output.AddAttribute("id", ClientSideID);
			if (TextAlign != null ) output.AddAttribute("align", TextAlign);

			output.RenderBeginTag( "td" );
			// With NoWrap, the label is wrapped in nobr so it stays on one line.
			if (NoWrap)				output.Write("<nobr>"+Label+"</nobr>");
			else output.Write( Label );
			output.RenderEndTag();

			
		}

		public override void RenderIconItem(HtmlTextWriter output) {

			if (Width!=null)		output.AddAttribute("width", Width.ToString());
			if (Height!=null)	output.AddAttribute("height", Height.ToString());
			
				if ( Alt != null )
					output.AddAttribute( "title", Alt );

			// Every attribute queued after this td is begun, the id and handlers included, goes
			// onto the nested table opened further down. That table, not the td, carries the
			// ClientSideID the scripts address.
			output.RenderBeginTag( "td" );

			if ( CssClass != null )
				output.AddAttribute( "class", CssClass );

			output.AddAttribute( "id", ClientSideID );

			output.AddAttribute( "cellpadding", "0" );
			output.AddAttribute( "cellspacing", "0" );
			output.AddAttribute( "border", "0" );
			output.AddAttribute( "width", "100%" );

			// Icon ids come from the menu-wide counter, which is incremented before use. Example:
			// with ClientID Menu1 and the counter at 4, an item with both icons gets Menu1_icon_5
			// on the left and Menu1_icon_6 on the right. A missing icon leaves its id null.
			string leftIconImageId = null;
			if ( LeftIcon != null ) 
			{
				Menu.PictureCount ++;
				leftIconImageId = Menu.ClientID + "_icon_" + Menu.PictureCount.ToString();
			}

			string rightIconImageId = null;
			if ( RightIcon != null ) 
			{	
				Menu.PictureCount ++;
				rightIconImageId = Menu.ClientID + "_icon_" + Menu.PictureCount.ToString();
			}

			// event handling
			string mouseOver		="";
			string mouseOut			="";
			string clickCommand		="";

			// mouse over effect
			if ( ( CssClassOver != null ) || ( LeftIconOver != null ) || ( RightIconOver != null ) || 
				( ChildExpandedCssClass != null ) || ( ChildExpandedLeftIcon != null ) || ( ChildExpandedRightIcon != null ) ) {
				// The arguments are positional and shared by all three render methods. After the
				// mode and cell id come the class, the left icon id and source, the right icon id
				// and source, and the image id and source. Then come the expanded class, left icon
				// and right icon, and finally the expanded image. The out call restores the normal
				// class and icons and passes the ChildExpanded values, each falling back to its
				// Over value.
				StringBuilder sb = new StringBuilder();
				
				sb.Append("if (document.readyState == 'complete') aspnm_updateCell('over', "		+ Util.JavaScriptLiteral( ClientSideID ) + ", ");
				sb.Append( Util.JavaScriptLiteral( CssClassOver ) + ", "		+ Util.JavaScriptLiteral( leftIconImageId ) + ", ");
				sb.Append( Util.JavaScriptLiteral( LeftIconOver ) + ", "		+ Util.JavaScriptLiteral( rightIconImageId ) + ", ");
				sb.Append( Util.JavaScriptLiteral( RightIconOver ) + ");" );
				mouseOver += Util.StripTrailingNullParameters( sb.ToString() );

				StringBuilder sbOut = new StringBuilder();
				sbOut.Append( "if (document.readyState == 'complete') aspnm_updateCell('out', " + Util.JavaScriptLiteral( this.ClientSideID) + ", ");
				sbOut.Append( Util.JavaScriptLiteral( CssClass ) + ", "			+ Util.JavaScriptLiteral( leftIconImageId ) + ", ");
				sbOut.Append( Util.JavaScriptLiteral( LeftIcon ) + ", "		+ Util.JavaScriptLiteral( rightIconImageId ) + ", ");
				sbOut.Append( Util.JavaScriptLiteral( RightIcon ) );
				sbOut.Append( ", null, null, "	+ Util.JavaScriptLiteral( ChildExpandedCssClass != null ? ChildExpandedCssClass : CssClassOver ) +", " );
				sbOut.Append( Util.JavaScriptLiteral( ChildExpandedLeftIcon != null ? ChildExpandedLeftIcon : LeftIconOver ) + ", " );
				sbOut.Append( Util.JavaScriptLiteral( ChildExpandedRightIcon != null ? ChildExpandedRightIcon : RightIconOver ) + ", " );
				sbOut.Append( "null);" );
				mouseOut += Util.StripTrailingNullParameters( sbOut.ToString() );
			}

			mouseOver	+= generateSubGroupExpand();
			mouseOut	+= generateSubGroupCollapse();

			// mouse down effect
			string mouseDownIconImg = "";
			string mouseUpIconImg = "";
			// Down and up use the same layout. Up restores the Over class and icons.
			if ( ( CssClassDown != null ) || ( LeftIconDown != null ) || ( RightIconDown != null ) ) 
			{
				StringBuilder sb = new StringBuilder();
				sb.Append( "if (document.readyState == 'complete') aspnm_updateCell('down', "			+ Util.JavaScriptLiteral( ClientSideID) + ", " );
				sb.Append( Util.JavaScriptLiteral( CssClassDown ) + ", "	+ Util.JavaScriptLiteral( leftIconImageId ) + ", " );
				sb.Append( Util.JavaScriptLiteral( LeftIconDown ) + ", "	+ Util.JavaScriptLiteral( rightIconImageId ) + ", "	);
				sb.Append( Util.JavaScriptLiteral( RightIconDown ) + ");" );
				mouseDownIconImg += Util.StripTrailingNullParameters( sb.ToString() );

				StringBuilder sbUp = new StringBuilder();
				sbUp.Append( "if (document.readyState == 'complete') aspnm_updateCell('up', "			+ Util.JavaScriptLiteral( ClientSideID) + ", " );
				sbUp.Append( Util.JavaScriptLiteral( CssClassOver ) + ", "		+ Util.JavaScriptLiteral( leftIconImageId ) + ", " );
				sbUp.Append( Util.JavaScriptLiteral( LeftIconOver ) + ", "		+ Util.JavaScriptLiteral( rightIconImageId ) + ", "	);
				sbUp.Append( Util.JavaScriptLiteral( RightIconOver ) + ");"		);
				mouseUpIconImg += Util.StripTrailingNullParameters( sbUp.ToString() );
			}

			// dragging
			if ( ItemType == "grip" ) 
			{
				mouseOver		+= "this.style.cursor='move';";
				mouseDownIconImg += "aspnm_startDragging('" + Menu.ClientID + "');";
				mouseUpIconImg	+= "aspnm_stopDragging();";
				this.Menu.IsMovable = true;
			}

			// set attributes
			if ( mouseOver != "" ) 
			{
				output.AddAttribute("onmouseover", mouseOver );
				output.AddAttribute("onmouseout", mouseOut );
			}
			
			if ( mouseDownIconImg != null ) 
			{
				output.AddAttribute("onmousedown", mouseDownIconImg);
				output.AddAttribute("onmouseup", mouseUpIconImg );
			}

			output.AddAttribute("onmousemove", "return false;" );
			output.AddAttribute("ondblclick", "return false;" );

			
			// The click command is attached to the nested table as onclick.
			clickCommand = generateClickCommand();
			if (clickCommand!="")	output.AddAttribute("onclick", clickCommand);

			output.RenderBeginTag("table");
			output.RenderBeginTag("tr");

			// The left icon img carries leftIconImageId so that aspnm_updateCell can change its
			// source. When there is no left icon, a spacer of MaxLeftIconWidth keeps the columns
			// aligned.
			if (LeftIcon != null) 
			{
				output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth +"\"><img id=\"" + leftIconImageId + "\" src=\"" + LeftIcon +"\" border=\"0\" alt=\"\"");

				if ( ItemNode.Attributes["LeftIconWidth"] !=null)
					output.Write(" width=\"" + LeftIconWidth.ToString() + "\"");
				if ( ItemNode.Attributes["LeftIconHeight"] !=null)
					output.Write(" height=\"" + LeftIconHeight.ToString() + "\"");
				
				output.Write(" /></td>");

			}
			else
				if ( ParentGroup.MaxLeftIconWidth != 0 )
					output.Write("<td style=\"padding:0;\" width=\"" + ParentGroup.MaxLeftIconWidth  +"\"></td>");


			// An image item writes its own td with its own handlers. A text label is written here
			// as a bare td, without the class and handlers RenderCssItem would add, because the
			// nested table already carries them.
			if ( Image != null ) 
			{
				RenderImageItem( output );
			} else {
				output.Write("<td");
				if (TextAlign!=null)		output.Write(" align=\"" + TextAlign + "\"");
				if (NoWrap)				output.Write("><nobr>"+Label+"</nobr></td>");
				else output.Write( ">" + Label + "</td>" );
			}

			if (RightIcon != null) 
			{
				// The right icon follows the left icon: it has an id for the scripts, an explicit
				// size only from the item node's attributes, and a spacer cell otherwise.
				output.Write("<td align=\"right\" style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\"><img id=\"" + rightIconImageId + "\" src=\"" + RightIcon +"\" border=\"0\" alt=\"\"");

				if ( ItemNode.Attributes["RightIconWidth"] !=null)
					output.Write(" width=\"" + RightIconWidth.ToString() + "\"");
				if ( ItemNode.Attributes["RightIconHeight"] !=null)
					output.Write(" height=\"" + RightIconHeight.ToString() + "\"");
					
				output.Write(" /></td>");
			}
			else
				if ( ParentGroup.MaxRightIconWidth != 0 )
					output.Write("<td align=\"right\" style=\"padding:0;\" width=\"" + ParentGroup.MaxRightIconWidth + "\"></td>");

			output.RenderEndTag();
			output.RenderEndTag();
			output.RenderEndTag();
			
		}

		// image rendering
		public override void RenderImageItem(HtmlTextWriter output) {

			// The image cell is written as one raw string. The handler scripts therefore sit
			// inside double-quoted attributes and use single quotes for their own strings.
			string itemString	= "<td";
			if (Width!=null)		itemString += " width=\"" + Width.ToString() + "\"";
			if (Height!=null)	itemString += " height=\"" + Height.ToString() + "\"";
			if (ClientSideID!=null)	itemString += " id=\"" + ClientSideID + "\"";

			// Each image draws a new number from the shared counter, for example Menu1_image_7
			// when the counter was at 6. This gives aspnm_updateCell a distinct img id.
			Menu.PictureCount ++;
			string imageID = Menu.ClientID + "_image_" + Menu.PictureCount.ToString();

			// event handling
			string mouseOver		="";
			string mouseOut			="";
			string mouseDown	= "";
			string mouseUp		= "";
			
			// mouse over effect
			if ( ( ImageOver != null  ) || ( ChildExpandedImage != null) ) {
				// The class and icon slots are null, and imageID with ImageOver fill the eighth
				// and ninth positions. On out the image returns to Image. The thirteenth argument
				// is the picture shown while the child group is expanded: ChildExpandedImage, or
				// else ImageOver.
				StringBuilder sb = new StringBuilder();
				sb.Append( "if (document.readyState == 'complete') aspnm_updateCell('over', " + Util.JavaScriptLiteral( ClientSideID ) + ", ");
				sb.Append( "null, ");
				sb.Append( "null, null, null, null, " );
				sb.Append( Util.JavaScriptLiteral( imageID ) + ", " );
				sb.Append( Util.JavaScriptLiteral( ImageOver  ) + ");" );
				mouseOver += Util.StripTrailingNullParameters( sb.ToString() );
				
				StringBuilder sbOut = new StringBuilder();
				sbOut.Append( "if (document.readyState == 'complete') aspnm_updateCell('out', " + Util.JavaScriptLiteral( ClientSideID ) + ", " );
				sbOut.Append( "null, " );
				sbOut.Append( "null, null, null, null, " );
				sbOut.Append( Util.JavaScriptLiteral( imageID ) + ", " );
				sbOut.Append( Util.JavaScriptLiteral( Image ) + ", " );
				sbOut.Append( "null, null, null, " );
				sbOut.Append( Util.JavaScriptLiteral( ChildExpandedImage != null ? ChildExpandedImage : ImageOver ) + ");" );
				mouseOut += Util.StripTrailingNullParameters( sbOut.ToString() );
			}

			mouseOver	+= generateSubGroupExpand();
			mouseOut	+= generateSubGroupCollapse();

			// mouse down effect
			if ( ImageDown != null ) {
				StringBuilder sb = new StringBuilder();
				sb.Append( "if (document.readyState == 'complete') aspnm_updateCell('down', " + Util.JavaScriptLiteral( ClientSideID ) + ", ");
				sb.Append( "null, ");
				sb.Append( "null, null, null, null, " );
				sb.Append( Util.JavaScriptLiteral( imageID ) + ", " );
				sb.Append( Util.JavaScriptLiteral( ImageDown ) + ");" );
				mouseDown += Util.StripTrailingNullParameters( sb.ToString() );
				
				StringBuilder sbUp = new StringBuilder();
				sbUp.Append( "if (document.readyState == 'complete') aspnm_updateCell('up', " + Util.JavaScriptLiteral( ClientSideID ) + ", ");
				sbUp.Append( "null, ");
				sbUp.Append( "null, null, null, null, " );
				sbUp.Append( Util.JavaScriptLiteral( imageID ) + ", " );
				sbUp.Append( Util.JavaScriptLiteral( ImageOver ) + ");" );
				mouseUp += Util.StripTrailingNullParameters( sbUp.ToString() );
			}

			// Unlike the other render methods, a grip image assigns its down and up scripts
			// instead of appending them. Any ImageDown swap built above is replaced by the drag
			// calls.
			if ( ItemType == "grip" ) 
			{
				mouseOver		+= "this.style.cursor='move';";
				mouseDown	= "aspnm_startDragging('" + Menu.ClientID + "');";
				mouseUp	= "aspnm_stopDragging();";
				this.Menu.IsMovable = true;
			}


			// set attributes
			if ( mouseOver != "" )
			{
				itemString += " onmouseover=\"" + mouseOver + "\"";
				itemString += " onmouseout=\"" + mouseOut + "\"";
			} 
			if ( mouseDown != "" )
			{
				itemString += " onmousedown=\"" + mouseDown + "\"";
				itemString += " onmouseup=\"" + mouseUp + "\"";
			}

			itemString += " onmousemove=\"return false;\"";
			itemString += " ondblclick=\"return false;\"";


			itemString += ">";


			// The click command becomes a javascript: link around the img, rather than an onclick
			// on the cell.
			string clickCommandString	= generateClickCommand();
			if ( clickCommandString != "" )	itemString +=	"<a href=\"javascript:" + clickCommandString + "\">";
			itemString += "<img src=\"" + Image + "\" border=\"0\"";
			itemString += " id=\"" + imageID + "\""; 
			if (Width!=null)		itemString += " width=\"" + Width.ToString() + "\"";
			if (Height!=null)	itemString += " height=\"" + Height.ToString() + "\"";
			if (CssClass!=null)	itemString += " class=\"" + CssClass + "\"";
			itemString += " alt=\"" + (Alt==null ? "" : Alt) + "\"";
			itemString += " />";

			if ( clickCommandString != "" )	itemString += "</a>";
			itemString += "</td>";
			output.Write( itemString );
		}
		
		

		// JavaScript code generation routines		------------------------------

		// generates the JavaScript code for mouse over event
		protected string generateSubGroupExpand() {

			string groupExpand = "";
			

			// Returns the aspnm_itemMsOver call for an item that owns a child group. It returns an
			// empty string when the menu is disabled, when CurrentRenderingLevel is 0, or when
			// there is no child group. The child group node must have a ClientSideID attribute.
			if ( ( Menu.Enabled )  && ( Menu.CurrentRenderingLevel != 0 ) && ( Util.ItemNodeHasSubgroup( ItemNode ) ) ) {
				string leftOrUp;
			
			// A child group's ExpandDirection, lowercased, is honoured only in FreeStyle menus.
			// Otherwise, items directly in the start group of a ClassicHorizontal menu and all
			// items of an Icons menu open belowleft. TreeView uses tree, and anything else opens
			// rightdown.
			if ( ( Util.FindChildGroupNode( ItemNode ).Attributes["ExpandDirection"] != null )	&& ( Menu.MenuStyle == ASPnetMenuStyle.FreeStyle ) ) 
			    leftOrUp = Util.FindChildGroupNode( ItemNode ).Attributes["ExpandDirection"].Value.ToLower();
			else {
				if ( ( ItemNode.ParentNode == Menu.StartGroupNode ) && 
					(Menu.MenuStyle == ASPnetMenuStyle.ClassicHorizontal ) ) leftOrUp = "belowleft";
				else if ( Menu.MenuStyle == ASPnetMenuStyle.Icons ) leftOrUp = "belowleft";
				else if ( Menu.MenuStyle == ASPnetMenuStyle.TreeView ) leftOrUp = "tree";
				else leftOrUp = "rightdown";
			}
		
			// The offsets default to 0 and are inserted unquoted, so the attribute text must be a
			// valid JavaScript number.
			string offsetX = "0";
			string offsetY = "0";

			if ( Util.FindChildGroupNode( ItemNode ).Attributes["ExpandOffsetX"] != null ) 
				offsetX = Util.FindChildGroupNode( ItemNode ).Attributes["ExpandOffsetX"].Value;
			if ( Util.FindChildGroupNode( ItemNode ).Attributes["ExpandOffsetY"] != null ) 
				offsetY = Util.FindChildGroupNode( ItemNode ).Attributes["ExpandOffsetY"].Value;

			string expandEffect = getExpandEffect();
				// Example: item i1 in a ClassicHorizontal start group, with child group g2, no
				// offsets and ExpandDelay 300, gives aspnm_itemMsOver('i1', 'g2', 'belowleft', 0,
				// 0, 300, followed by the expand effect text.
				groupExpand = "if (document.readyState == 'complete') aspnm_itemMsOver('" + this.ClientSideID + "', '";
				groupExpand += Util.FindChildGroupNode( ItemNode ).Attributes["ClientSideID"].Value + "', '";
				groupExpand += leftOrUp + "', ";
				groupExpand += offsetX + ", ";
				groupExpand += offsetY + ", ";
				groupExpand += Menu.ExpandDelay.ToString() + ", ";
				groupExpand += expandEffect + ");";
			}
			return groupExpand;
			
		}

		// generates the JavaScript code for mouse out event
		protected string generateSubGroupCollapse() {

			string groupCollapse = "";
			
			// Uses the same three conditions as the expand script, so the over and out calls
			// appear together. The call passes the item id, its parent group's id, the child
			// group's id, the delay and the collapse effect text.
			if ( ( Menu.Enabled ) && ( Menu.CurrentRenderingLevel != 0 ) &&	( Util.ItemNodeHasSubgroup( ItemNode ) ) ) {
				
			
				groupCollapse = "if (document.readyState == 'complete') aspnm_itemMsOut('" + ClientSideID + "', '";
				groupCollapse += ParentGroup.ClientSideID + "', '";
				groupCollapse += Util.FindChildGroupNode( ItemNode ).Attributes["ClientSideID"].Value + "', ";
				groupCollapse += Menu.ExpandDelay.ToString() + ", ";
				groupCollapse += getCollapseEffect();
				groupCollapse +=");";
			}
			return groupCollapse;
		}
	}					
}
