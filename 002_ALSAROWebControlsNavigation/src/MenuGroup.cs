/*
 * Wraps one group element of the menu's XML data and exposes its attributes as properties. Each
 * getter reads the element directly and each setter writes to it, so changes land in the shared
 * XML document. When an attribute is absent, getters fall back to menu-wide defaults or fixed
 * values. Construction records the widest left and right icon widths among the group's item
 * children. It also builds the parent item, which builds its own enclosing group, creating a chain
 * of objects up to the element named MenuData.
 */
using System;
using System.Xml;
using ALSARO.WebControls.Navigation;

namespace ALSARO.WebControls.Navigation
{
	public class MenuGroup
	{
		private MenuItem _ParentItem;

		/// <summary>
		/// Copied from the ClientSideID attribute in the constructor; stays null when the attribute
		/// is absent.
		/// </summary>
		internal string ClientSideID;

        /// <summary>
        /// Filled by the constructor from the group's item children; stays zero when no item
        /// carries the width attribute.
        /// </summary>
        internal int MaxLeftIconWidth = 0;
        internal int MaxRightIconWidth = 0;

		internal XmlElement GroupNode;
		protected ASPnetMenu Menu;

		public string ChildSelectedCssClass
		{
			get
			{
				// Only presence is checked, so an attribute with an empty value still wins over
				// the menu default.
				if(GroupNode.Attributes["ChildSelectedCssClass"] != null)
					return GroupNode.Attributes["ChildSelectedCssClass"].Value;
				else if(Menu.DefaultGroupChildSelectedCssClass != null)
					 return Menu.DefaultGroupChildSelectedCssClass;
				else
					return null;
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("ChildSelectedCssClass");
				else
					GroupNode.SetAttribute("ChildSelectedCssClass", value);                
			}
		}

		public virtual string CssClass
		{
			get
			{
				if(GroupNode.Attributes["CssClass"] != null)
					return GroupNode.Attributes["CssClass"].Value;
				else if(Menu.DefaultGroupCssClass != null)
					 return Menu.DefaultGroupCssClass;
				else
					return null;
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("CssClass");
				else
					GroupNode.SetAttribute("CssClass", value);                
			}
		}

		public string ExpandDirection
		{
			get
			{
				// Lowercased on read but stored as given, so setting "Right" reads back as
				// "right".
				if(GroupNode.Attributes["ExpandDirection"] != null)
					 return GroupNode.Attributes["ExpandDirection"].Value.ToLower();
				else
					return null;
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("ExpandDirection");
				else
					GroupNode.SetAttribute("ExpandDirection", value);                
			}
		}

		public string ExpandEffect
		{
			get
			{
				if(GroupNode.Attributes["ExpandEffect"] != null)
					return GroupNode.Attributes["ExpandEffect"].Value.ToLower();
				else
					return "none";
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("ExpandEffect");
				else
					GroupNode.SetAttribute("ExpandEffect", value);                
			}
		}

		public int ExpandOffsetX
		{
			get
			{
				// int.Parse throws on non-integer text; the setter always writes, even zero, so
				// this property never removes the attribute.
				if(GroupNode.Attributes["ExpandOffsetX"] != null)
					 return int.Parse(GroupNode.Attributes["ExpandOffsetX"].Value);
				else
					return 0;
			}
			set
			{
				GroupNode.SetAttribute("ExpandOffsetX", value.ToString());
			}
		}

		public int ExpandOffsetY
		{
			get
			{
				if(GroupNode.Attributes["ExpandOffsetY"] != null)
					 return int.Parse(GroupNode.Attributes["ExpandOffsetY"].Value);
				else
					return 0;
			}
			set
			{
				GroupNode.SetAttribute("ExpandOffsetY", value.ToString());
			}
		}

		public string Height
		{
			get
			{
				if(GroupNode.Attributes["Height"] != null)
					 return GroupNode.Attributes["Height"].Value;
				else
				{
					// Only the start group inherits the menu's height; a nested group without its
					// own Height returns null even when the menu has one.
					if(IsStartGroup())
						if(!Menu.Height.IsEmpty)
							return Menu.Height.ToString();
					return null;
				}
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("Height");
				else
					GroupNode.SetAttribute("Height", value.ToString());                
			}
		}

		public string ID
		{
			get
			{
				if(GroupNode.Attributes["ID"] != null)
					 return GroupNode.Attributes["ID"].Value;
				else
					return null;
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("ID");
				else
					GroupNode.SetAttribute("ID", value);
				// The update call runs on every set, including a null value when the attribute was
				// already absent.
				Menu.Groups.UpdateGroups();
			}
		}

		public bool IsChildForceHighlighted
		{
			get
			{
				// bool.Parse accepts "true" or "false" in any letter case and throws on other
				// text; these flags are read-only here.
				if(GroupNode.Attributes["IsChildForceHighlighted"] != null)
					 return bool.Parse(GroupNode.Attributes["IsChildForceHighlighted"].Value);
				else
					return false;
			}
		}

		public bool IsChildSelected
		{
			get
			{
				if(GroupNode.Attributes["IsChildSelected"] != null)
					 return bool.Parse(GroupNode.Attributes["IsChildSelected"].Value);
				else
					return false;
			}
		}

		public bool IsForceHighlighted
		{
			get
			{
				if(GroupNode.Attributes["IsForceHighlighted"] != null)
					 return bool.Parse(GroupNode.Attributes["IsForceHighlighted"].Value);
				else
					return false;
			}
		}

		public bool IsSelected
		{
			get
			{
				if(GroupNode.Attributes["IsSelected"] != null)
					 return bool.Parse(GroupNode.Attributes["IsSelected"].Value);
				else
					return false;
			}
		}

        
		public int ItemSpacing
		{
			get
			{
				if(GroupNode.Attributes["ItemSpacing"] != null)
					 return int.Parse(GroupNode.Attributes["ItemSpacing"].Value);
				else
					return Menu.DefaultItemSpacing;
			}
			set
			{
				GroupNode.SetAttribute("ItemSpacing", value.ToString());
			}
		}

		public string Orientation
		{
			get
			{
				// With no attribute, the group is treated as vertical.
				if(GroupNode.Attributes["Orientation"] != null)
					 return GroupNode.Attributes["Orientation"].Value.ToLower();
				else
					return "vertical"; 
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("Orientation");
				else
					GroupNode.SetAttribute("Orientation", value);                
			}
		}

		public MenuItem ParentItem
		{
			get
			{
				return _ParentItem;
			}
		}

		public string SelectedCssClass
		{
			get
			{
				if(GroupNode.Attributes["SelectedCssClass"] != null)
					return GroupNode.Attributes["SelectedCssClass"].Value;
				else  if(Menu.DefaultGroupSelectedCssClass != null)
					return Menu.DefaultGroupSelectedCssClass;
				else
					return null;
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("SelectedCssClass");
				else
					GroupNode.SetAttribute("SelectedCssClass", value);                
			}
		}

		public string Width
		{
			get
			{
				if(GroupNode.Attributes["Width"] != null)
					 return GroupNode.Attributes["Width"].Value;
				else
				{
					// Same rule as Height: only the start group falls back to the menu's width.
					if(IsStartGroup())
					if(!Menu.Width.IsEmpty)
						return Menu.Width.ToString();
					return null;
				}
			}
			set
			{
				if(value == null)
					GroupNode.RemoveAttribute("Width");
				else
					GroupNode.SetAttribute("Width", value.ToString());                
			}
		}

		public MenuItems Items
		{
			get
			{
				// Builds a new collection wrapper over the same element on every access.
				return new MenuItems(GroupNode, Menu);
			}
			
		}

		public MenuGroup(XmlElement node, ASPnetMenu menu)
		{
			GroupNode = node;
			Menu = menu;
			// GroupNode and Menu must be assigned first, since the parent lookup reads both.
			_ParentItem = GetParentItem();
			if(node.Attributes["ClientSideID"] != null)
				ClientSideID = node.Attributes["ClientSideID"].Value;

			// These locals shadow the fields and are copied into them once the scan finishes.
			int MaxLeftIconWidth = 0;
			int MaxRightIconWidth = 0;

			foreach(XmlNode itemNode in node.ChildNodes)
				if(Util.IsNodeMenuItem(itemNode))
				{
					// For items with LeftIconWidth 16, 24 and none, the maximum becomes 24; a
					// non-numeric width throws and aborts construction.
					if(itemNode.Attributes["LeftIconWidth"] != null)
						if(int.Parse(itemNode.Attributes["LeftIconWidth"].Value) > MaxLeftIconWidth)
							MaxLeftIconWidth = int.Parse(itemNode.Attributes["LeftIconWidth"].Value);

					if(itemNode.Attributes["RightIconWidth"] != null)
						if(int.Parse(itemNode.Attributes["RightIconWidth"].Value) > MaxRightIconWidth)
							MaxRightIconWidth = int.Parse(itemNode.Attributes["RightIconWidth"].Value);
				}

			this.MaxLeftIconWidth = MaxLeftIconWidth;
			this.MaxRightIconWidth = MaxRightIconWidth;
		}

		private MenuItem GetParentItem()
		{
			XmlElement groupNode = (XmlElement)GroupNode.ParentNode;

			// A parent named MenuData marks a top-level group, which has no parent item.
			if(groupNode.Name == "MenuData")
				return null;
			
				XmlElement itemNode = (XmlElement)groupNode.ParentNode;
				// The parent element is passed as the item and the grandparent as that item's
				// group. Building that MenuGroup repeats this lookup, so the recursion climbs
				// until it reaches a group sitting directly under MenuData.
				return new MenuItem(groupNode, new MenuGroup(itemNode, Menu), Menu);
		}

		protected bool IsStartGroup()
		{
			// Compares element references, so only the exact node held by the menu counts, not an
			// equal copy.
			if(Menu.StartGroupNode == this.GroupNode)
				return true;
			else
				return false;
		}
	}
}
