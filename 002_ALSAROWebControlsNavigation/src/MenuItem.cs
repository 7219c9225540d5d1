/*
 * Wraps one XmlElement of a menu definition as a MenuItem object. Most properties read or write an
 * attribute on that element, so the XML itself holds nearly all item state, apart from the parent
 * group, the owning ASPnetMenu and a client-side ID captured at construction. When an attribute is
 * absent, getters fall back to menu-wide settings on ASPnetMenu, to built-in CSS class names when
 * the menu's useDefaultStyle flag is set, or to fixed defaults such as false, true or -1. Image
 * and icon paths are stored relative to the menu's ImagesBaseURL and returned with it prefixed.
 * Selection and force-highlight changes go through the menu, and adding or removing a child
 * MenuGroup element calls Menu.Groups.UpdateGroups.
 */
using System;
using System.Web;
using System.Xml;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation
{
	/// <summary>
	/// Keeps no copy of attribute values: each read goes back to ItemNode. Edits made to the
	/// element by other code show up at once, and two MenuItem objects built over the same element
	/// see each other's changes.
	/// </summary>
	public class MenuItem
	{
		/// <summary>
		/// Set only by the constructor and exposed read-only through ParentGroup.
		/// </summary>
		private MenuGroup _ParentGroup;

		/// <summary>
		/// Owning menu, used by many getters for fallbacks and for ImagesBaseURL, so it must be
		/// non-null before any such property is read.
		/// </summary>
		internal ASPnetMenu Menu;
		/// <summary>
		/// Backing element for nearly every property; setters change it in place, so edits land
		/// directly in the menu's XML document.
		/// </summary>
		internal XmlElement ItemNode;
	
		/// <summary>
		/// Copied once from the ClientSideID attribute in the constructor and left null when that
		/// attribute is absent; nothing in this class writes it back or refreshes it later.
		/// </summary>
		internal string ClientSideID;

		/// <summary>
		/// Plain attribute pass-through: an absent attribute reads as null, and assigning null
		/// removes the attribute rather than storing an empty value.
		/// </summary>
		public string Alt
		{
			get
			{
				if (ItemNode.Attributes["Alt"] != null)
					return ItemNode.Attributes["Alt"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("Alt");
				else
					ItemNode.SetAttribute("Alt", value);
			}
		}

		/// <summary>
		/// Falls back to the menu-wide CausesValidation when the item has no attribute of its own.
		/// Boolean.Parse accepts True or False in any letter case and throws FormatException on
		/// other text, such as yes.
		/// </summary>
		public bool CausesValidation
		{
			get
			{
				if (ItemNode.Attributes["CausesValidation"] != null)
					return Boolean.Parse(ItemNode.Attributes["CausesValidation"].Value);
				else
					return Menu.CausesValidation;
			}
			// Always writes the attribute as True or False, so once it is set the item stops
			// following the menu-wide value; this class offers no way to clear it again.
			set
			{
				ItemNode.SetAttribute("CausesValidation", value.ToString());
			}
		}

		/// <summary>
		/// Fallback chain: the item's own attribute; then the menu's
		/// DefaultItemChildExpandedCssClass, but only for items without an Image; then the built-in
		/// aspnmID when useDefaultStyle is on; otherwise null. Example: no attribute, Image set and
		/// useDefaultStyle true gives aspnmID, even if a menu default exists.
		/// </summary>
		public string ChildExpandedCssClass
		{
			get
			{
				if (ItemNode.Attributes["ChildExpandedCssClass"] != null)
					return ItemNode.Attributes["ChildExpandedCssClass"].Value;
				else if (Image == null && Menu.DefaultItemChildExpandedCssClass != null)
					return Menu.DefaultItemChildExpandedCssClass;
				else if (Menu.useDefaultStyle)
					return "aspnmID";
				else
					return null;
			}
			// A value equal to the built-in aspnmID is not stored, so the getter keeps reaching
			// that name through the useDefaultStyle fallback.
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildExpandedCssClass");
				else if (value != "aspnmID")
					ItemNode.SetAttribute("ChildExpandedCssClass", value);
			}
		}

		/// <summary>
		/// Stored relative to ImagesBaseURL and returned with it prefixed. Example: base images/
		/// and attribute arrow.gif read back as images/arrow.gif; with no base URL the raw
		/// attribute text is returned.
		/// </summary>
		public string ChildExpandedImage
		{
			get
			{
				if (ItemNode.Attributes["ChildExpandedImage"] != null)
					if (Menu.ImagesBaseURL != null)
						 return Menu.ImagesBaseURL + ItemNode.Attributes["ChildExpandedImage"].Value;
					else
						 return ItemNode.Attributes["ChildExpandedImage"].Value;
				else
					return null;
			}
			// Strips the base URL before storing so the getter's prefix isn't doubled: setting
			// images/arrow.gif with base images/ stores arrow.gif. String.Replace removes every
			// occurrence of the base text in the value, not only a leading one.
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildExpandedImage");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildExpandedImage", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildExpandedImage", value);
			}
		}

		/// <summary>
		/// Same base-URL round trip as ChildExpandedImage, on the ChildExpandedLeftIcon attribute;
		/// reads null when absent, with no menu-wide default.
		/// </summary>
		public string ChildExpandedLeftIcon
		{
			get
			{
				if (ItemNode.Attributes["ChildExpandedLeftIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildExpandedLeftIcon"].Value;
					else
						return ItemNode.Attributes["ChildExpandedLeftIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildExpandedLeftIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildExpandedLeftIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildExpandedLeftIcon", value);
			}
		}

		/// <summary>
		/// Same relative storage and null-when-absent rule as ChildExpandedLeftIcon, on the
		/// ChildExpandedRightIcon attribute.
		/// </summary>
		public string ChildExpandedRightIcon
		{
			get
			{
				if (ItemNode.Attributes["ChildExpandedRightIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildExpandedRightIcon"].Value;
					else
						return ItemNode.Attributes["ChildExpandedRightIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildExpandedRightIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildExpandedRightIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildExpandedRightIcon", value);
			}
		}

		/// <summary>
		/// Same four-step fallback as ChildExpandedCssClass, using DefaultItemChildSelectedCssClass
		/// and ending at aspnmI instead of aspnmID.
		/// </summary>
		public string ChildSelectedCssClass
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedCssClass"] != null)
					return ItemNode.Attributes["ChildSelectedCssClass"].Value;
				else if (Image == null && Menu.DefaultItemChildSelectedCssClass != null)
					return Menu.DefaultItemChildSelectedCssClass;
				else if (Menu.useDefaultStyle)
					return "aspnmI";
				else
					return null;
			}
			// Assigning aspnmI is not stored, because that name already comes back through the
			// useDefaultStyle fallback.
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedCssClass");
				else if (value != "aspnmI")
					ItemNode.SetAttribute("ChildSelectedCssClass", value);
			}
		}

		/// <summary>
		/// Down variant: the menu's DefaultItemChildSelectedCssClassDown for items without an
		/// image, then aspnmID.
		/// </summary>
		public string ChildSelectedCssClassDown
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedCssClassDown"] != null)
					return ItemNode.Attributes["ChildSelectedCssClassDown"].Value;
				else if (Image == null && Menu.DefaultItemChildSelectedCssClassDown != null)
					return Menu.DefaultItemChildSelectedCssClassDown;
				else if (Menu.useDefaultStyle)
						return "aspnmID";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedCssClassDown");
				else if (value != "aspnmID")
					ItemNode.SetAttribute("ChildSelectedCssClassDown", value);
			}
		}

		/// <summary>
		/// Over variant, ending at aspnmIO. The menu-wide default is skipped whenever Image is
		/// non-null, even though Image is a different attribute from this one.
		/// </summary>
		public string ChildSelectedCssClassOver
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedCssClassOver"] != null)
					return ItemNode.Attributes["ChildSelectedCssClassOver"].Value;
				else if (Image == null && Menu.DefaultItemChildSelectedCssClassOver != null)
					return Menu.DefaultItemChildSelectedCssClassOver;
				else if (Menu.useDefaultStyle)
					return "aspnmIO";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedCssClassOver");
				else if (value != "aspnmIO")
					ItemNode.SetAttribute("ChildSelectedCssClassOver", value);
			}
		}

		/// <summary>
		/// The ChildSelected image and icon properties all use the relative-path rule, and none of
		/// them falls back to its non-selected counterpart; absent means null.
		/// </summary>
		public string ChildSelectedImage
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedImage"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedImage"].Value;
					else
						return ItemNode.Attributes["ChildSelectedImage"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedImage");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedImage", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedImage", value);
			}
		}

		/// <summary>
		/// Down variant of ChildSelectedImage, same base-URL handling.
		/// </summary>
		public string ChildSelectedImageDown
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedImageDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedImageDown"].Value;
					else
						return ItemNode.Attributes["ChildSelectedImageDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedImageDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedImageDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedImageDown", value);
			}
		}

		/// <summary>
		/// Over variant of ChildSelectedImage, same base-URL handling.
		/// </summary>
		public string ChildSelectedImageOver
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedImageOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedImageOver"].Value;
					else
						return ItemNode.Attributes["ChildSelectedImageOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedImageOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedImageOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedImageOver", value);
			}
		}

		/// <summary>
		/// Relative to ImagesBaseURL like the other icons; null when the attribute is absent.
		/// </summary>
		public string ChildSelectedLeftIcon
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedLeftIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedLeftIcon"].Value;
					else
						return ItemNode.Attributes["ChildSelectedLeftIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedLeftIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedLeftIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedLeftIcon", value);
			}
		}

		/// <summary>
		/// Down variant of ChildSelectedLeftIcon.
		/// </summary>
		public string ChildSelectedLeftIconDown
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedLeftIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedLeftIconDown"].Value;
					else
						return ItemNode.Attributes["ChildSelectedLeftIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedLeftIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedLeftIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedLeftIconDown", value);
			}
		}

		/// <summary>
		/// Over variant of ChildSelectedLeftIcon.
		/// </summary>
		public string ChildSelectedLeftIconOver
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedLeftIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedLeftIconOver"].Value;
					else
						return ItemNode.Attributes["ChildSelectedLeftIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedLeftIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedLeftIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedLeftIconOver", value);
			}
		}

		/// <summary>
		/// Relative to ImagesBaseURL; null when absent.
		/// </summary>
		public string ChildSelectedRightIcon
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedRightIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedRightIcon"].Value;
					else
						return ItemNode.Attributes["ChildSelectedRightIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedRightIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedRightIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedRightIcon", value);
			}
		}

		/// <summary>
		/// Down variant of ChildSelectedRightIcon.
		/// </summary>
		public string ChildSelectedRightIconDown
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedRightIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedRightIconDown"].Value;
					else
						return ItemNode.Attributes["ChildSelectedRightIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedRightIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedRightIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedRightIconDown", value);
			}
		}

		/// <summary>
		/// Over variant of ChildSelectedRightIcon.
		/// </summary>
		public string ChildSelectedRightIconOver
		{
			get
			{
				if (ItemNode.Attributes["ChildSelectedRightIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ChildSelectedRightIconOver"].Value;
					else
						return ItemNode.Attributes["ChildSelectedRightIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ChildSelectedRightIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ChildSelectedRightIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ChildSelectedRightIconOver", value);
			}
		}

		/// <summary>
		/// A non-null value makes an enabled item count as clickable in IsClickable, but it has no
		/// effect on IsSelectable.
		/// </summary>
		public string ClientSideOnClick
		{
			get
			{
				if (ItemNode.Attributes["ClientSideOnClick"] != null)
					return ItemNode.Attributes["ClientSideOnClick"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ClientSideOnClick");
				else
					ItemNode.SetAttribute("ClientSideOnClick", value);
			}
		}

		/// <summary>
		/// Virtual, so a subclass can override it. Chain: the item's attribute, then
		/// DefaultItemCssClass for items without Image, then aspnmI under useDefaultStyle, else
		/// null.
		/// </summary>
		public virtual string CssClass
		{
			get
			{
				if (ItemNode.Attributes["CssClass"] != null)
					return ItemNode.Attributes["CssClass"].Value;
				else if (Image == null && Menu.DefaultItemCssClass != null)
					return Menu.DefaultItemCssClass;
				else if (Menu.useDefaultStyle)
					return "aspnmI";
				else
					return null;
			}
			// aspnmI is not stored; null removes the attribute so the fallbacks apply again.
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("CssClass");
				else if (value != "aspnmI")
					ItemNode.SetAttribute("CssClass", value);
			}
		}

		/// <summary>
		/// Down variant: DefaultItemCssClassDown for items without an image, then aspnmID.
		/// </summary>
		public virtual string CssClassDown
		{
			get
			{
				if (ItemNode.Attributes["CssClassDown"] != null)
					return ItemNode.Attributes["CssClassDown"].Value;
				else if (Image == null && Menu.DefaultItemCssClassDown != null)
					return Menu.DefaultItemCssClassDown;
				else if (Menu.useDefaultStyle)
					return "aspnmID";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("CssClassDown");
				else if (value != "aspnmID")
					ItemNode.SetAttribute("CssClassDown", value);
			}
		}

		/// <summary>
		/// Over variant: DefaultItemCssClassOver for items without an image, then aspnmIO.
		/// </summary>
		public virtual string CssClassOver
		{
			get
			{
				if (ItemNode.Attributes["CssClassOver"] != null)
					return ItemNode.Attributes["CssClassOver"].Value;
				else if (Image == null && Menu.DefaultItemCssClassOver != null)
					return Menu.DefaultItemCssClassOver;
				else if (Menu.useDefaultStyle)
					return "aspnmIO";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("CssClassOver");
				else if (value != "aspnmIO")
					ItemNode.SetAttribute("CssClassOver", value);
			}
		}

		/// <summary>
		/// Kept as a string. The ToString call in the setter returns the same string, so no unit or
		/// number check happens here.
		/// </summary>
		public string Height
		{
			get
			{
				if (ItemNode.Attributes["Height"] != null)
					return ItemNode.Attributes["Height"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("Height");
				else
					ItemNode.SetAttribute("Height", value.ToString());
			}
		}

		/// <summary>
		/// Besides naming the item, a non-null ID makes an enabled item clickable and selectable,
		/// and the constructor compares it with Menu.PostBackItemID.
		/// </summary>
		public string ID
		{
			get
			{
				if (ItemNode.Attributes["ID"] != null)
					return ItemNode.Attributes["ID"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("ID");
				else
					ItemNode.SetAttribute("ID", value);
			}
		}

		/// <summary>
		/// Also steers the CSS getters: while this returns non-null, the menu-wide DefaultItem CSS
		/// values are skipped and only the attribute or the built-in names apply.
		/// </summary>
		public virtual string Image
		{
			get
			{
				if (ItemNode.Attributes["Image"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["Image"].Value;
					else
						return ItemNode.Attributes["Image"].Value;
				else
					return null;
			}
			// Stored without the base URL; assigning null removes the attribute and so turns the
			// menu-wide CSS defaults back on.
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("Image");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("Image", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("Image", value);
			}
		}

		/// <summary>
		/// Down variant of Image; virtual, with the same base-URL round trip.
		/// </summary>
		public virtual string ImageDown
		{
			get
			{
				if (ItemNode.Attributes["ImageDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ImageDown"].Value;
					else
						return ItemNode.Attributes["ImageDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ImageDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ImageDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ImageDown", value);
			}
		}

		/// <summary>
		/// Over variant of Image; virtual, with the same base-URL round trip.
		/// </summary>
		public virtual string ImageOver
		{
			get
			{
				if (ItemNode.Attributes["ImageOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["ImageOver"].Value;
					else
						return ItemNode.Attributes["ImageOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("ImageOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("ImageOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("ImageOver", value);
			}
		}

		/// <summary>
		/// Read-only: nothing in this class writes this attribute. Absent reads as false, and
		/// malformed text throws FormatException.
		/// </summary>
		public bool IsChildForceHighlighted
		{
			get
			{
				if (ItemNode.Attributes["IsChildForceHighlighted"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsChildForceHighlighted"].Value);
				else
					return false;
			}
		}

		/// <summary>
		/// True when the item is enabled and has any of URL, ID or ClientSideOnClick. Example: a
		/// disabled item with a URL is not clickable, while an enabled item with only
		/// ClientSideOnClick is clickable but not selectable.
		/// </summary>
		internal bool IsClickable
		{
			get
			{
				return (!IsDisabled && (URL != null || ID != null || ClientSideOnClick != null)) ;
			}
		}

		/// <summary>
		/// Read-only flag, false when absent; no setter in this class writes it.
		/// </summary>
		public bool IsChildSelected
		{
			get
			{
				if (ItemNode.Attributes["IsChildSelected"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsChildSelected"].Value);
				else
					return false;
			}
		}

		public bool IsForceHighlighted
		{
			get
			{
				if (ItemNode.Attributes["IsForceHighlighted"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsForceHighlighted"].Value);
				else
					return false;
			}
			// Does not write the attribute itself. It hands the change to
			// Menu.ForceHighlightedItem, and only when the requested state differs from what the
			// attribute currently shows, so setting false does nothing for an item that isn't
			// highlighted.
			set
			{
				if (value && !IsForceHighlighted)
					Menu.ForceHighlightedItem = this;
				else if (!value && IsForceHighlighted)
					Menu.ForceHighlightedItem = null;
			}
		}

		/// <summary>
		/// Both IsClickable and IsSelectable test this first, so disabling an item removes it from
		/// both at once.
		/// </summary>
		public bool IsDisabled
		{
			get
			{
				if (ItemNode.Attributes["IsDisabled"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsDisabled"].Value);
				else
					return false;
			}
			// Always writes True or False; there is no removal path, so the false default can't be
			// restored by deleting the attribute here.
			set 
			{
				ItemNode.SetAttribute("IsDisabled", value.ToString()); 
			}
		}

		/// <summary>
		/// Like IsClickable but ignores ClientSideOnClick: it needs a URL or an ID on an enabled
		/// item.
		/// </summary>
		internal bool IsSelectable
		{
			get
			{
				return (!IsDisabled && (URL != null || ID != null));
			}
		}

		public bool IsSelected
		{
			get
			{
				if (ItemNode.Attributes["IsSelected"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsSelected"].Value);
				else
					return false;
			}
			// Mirrors IsForceHighlighted: the menu's SelectedItem is set to this item or to null,
			// and nothing happens when the attribute already matches. Only an item that currently
			// reads as selected can clear the selection this way.
			set
			{
				if (value && !IsSelected)
					Menu.SelectedItem = this;
				else if (!value && IsSelected)
					Menu.SelectedItem = null;
			}
		}

		/// <summary>
		/// Defaults to true, unlike the other flags, so an item with no IsVisible attribute counts
		/// as visible.
		/// </summary>
		public bool IsVisible
		{
			get
			{
				if (ItemNode.Attributes["IsVisible"] != null)
					return Boolean.Parse(ItemNode.Attributes["IsVisible"].Value);
				else
					return true;
			}
			set 
			{
				ItemNode.SetAttribute("IsVisible", value.ToString()); 
			}
		}

		/// <summary>
		/// Read back in lower case but stored exactly as assigned. Setting Separator stores
		/// Separator and reads separator, so callers should compare against lower-case names.
		/// </summary>
		public string ItemType
		{
			get
			{
			  if (ItemNode.Attributes["ItemType"] != null)
					return ItemNode.Attributes["ItemType"].Value.ToLower();
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("ItemType");
				else
					ItemNode.SetAttribute("ItemType", value);
			}
		}
		
		/// <summary>
		/// Stored verbatim, with no parsing or validation here.
		/// </summary>
		public string KeyboardShortcut
		{
			get
			{
				if (ItemNode.Attributes["KeyboardShortcut"] != null)
					return ItemNode.Attributes["KeyboardShortcut"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("KeyboardShortcut");
				else
					ItemNode.SetAttribute("KeyboardShortcut", value);
			}
		}

		/// <summary>
		/// Plain pass-through with no fallback; absent reads as null.
		/// </summary>
		public string Label
		{
			get
			{
				if (ItemNode.Attributes["Label"] != null)
					return ItemNode.Attributes["Label"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("Label");
				else
					ItemNode.SetAttribute("Label", value);
			}
		}

		/// <summary>
		/// Base-state left icon; virtual and stored relative to ImagesBaseURL like Image.
		/// </summary>
		public virtual string LeftIcon
		{
			get
			{
				if (ItemNode.Attributes["LeftIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["LeftIcon"].Value;
					else
						return ItemNode.Attributes["LeftIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("LeftIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("LeftIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("LeftIcon", value);
			}
		}

		/// <summary>
		/// Down variant of LeftIcon, same path handling.
		/// </summary>
		public virtual string LeftIconDown
		{
			get
			{
				if (ItemNode.Attributes["LeftIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["LeftIconDown"].Value;
					else
						return ItemNode.Attributes["LeftIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("LeftIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("LeftIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("LeftIconDown", value);
			}
		}

		/// <summary>
		/// Returns -1 when absent. Int32.Parse throws on text that isn't a plain integer, such as
		/// 16px. Example: attribute 16 reads back as 16.
		/// </summary>
		public int LeftIconHeight
		{
			get
			{
				if (ItemNode.Attributes["LeftIconHeight"] != null)
					return Int32.Parse(ItemNode.Attributes["LeftIconHeight"].Value);
				else
					return -1;
			}
			// Always writes the attribute, so assigning -1 stores -1 rather than removing it; the
			// getter yields -1 either way.
			set 
			{
				ItemNode.SetAttribute("LeftIconHeight", value.ToString()); 
			}
		}

		/// <summary>
		/// Over variant of LeftIcon, same path handling.
		/// </summary>
		public virtual string LeftIconOver
		{
			get
			{
				if (ItemNode.Attributes["LeftIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["LeftIconOver"].Value;
					else
						return ItemNode.Attributes["LeftIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("LeftIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("LeftIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("LeftIconOver", value);
			}
		}

		/// <summary>
		/// Same -1 default and parsing rules as LeftIconHeight.
		/// </summary>
		public int LeftIconWidth
		{
			get
			{
				if (ItemNode.Attributes["LeftIconWidth"] != null)
					return Int32.Parse(ItemNode.Attributes["LeftIconWidth"].Value);
				else
					return -1;
			}
			set 
			{
				ItemNode.SetAttribute("LeftIconWidth", value.ToString()); 
			}
		}

		/// <summary>
		/// False when absent; the setter always writes True or False.
		/// </summary>
		public bool NoWrap
		{
			get
			{
				if (ItemNode.Attributes["NoWrap"] != null)
					return Boolean.Parse(ItemNode.Attributes["NoWrap"].Value);
				else
					return false;
			}
			set 
			{
				ItemNode.SetAttribute("NoWrap", value.ToString());
			}
		}

		/// <summary>
		/// Returns the group given to the constructor. It is not recomputed from ItemNode's parent
		/// element, so it won't follow the element if that element is moved.
		/// </summary>
		public MenuGroup ParentGroup
		{
			get
			{
				return _ParentGroup;
			}
		}

		/// <summary>
		/// Base-state right icon; virtual, relative to ImagesBaseURL.
		/// </summary>
		public virtual string RightIcon
		{
			get
			{
				if (ItemNode.Attributes["RightIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["RightIcon"].Value;
					else
						return ItemNode.Attributes["RightIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("RightIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("RightIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("RightIcon", value);
			}
		}

		/// <summary>
		/// Down variant of RightIcon.
		/// </summary>
		public virtual string RightIconDown
		{
			get
			{
				if (ItemNode.Attributes["RightIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["RightIconDown"].Value;
					else
						return ItemNode.Attributes["RightIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("RightIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("RightIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("RightIconDown", value);
			}
		}

		/// <summary>
		/// Same -1 default and Int32.Parse behaviour as LeftIconHeight.
		/// </summary>
		public int RightIconHeight
		{
			get
			{
				if (ItemNode.Attributes["RightIconHeight"] != null)
					return Int32.Parse(ItemNode.Attributes["RightIconHeight"].Value);
				else
					return -1;
			}
			set 
			{
				ItemNode.SetAttribute("RightIconHeight", value.ToString()); 
			}
		}

		/// <summary>
		/// Over variant of RightIcon.
		/// </summary>
		public virtual string RightIconOver
		{
			get
			{
				if (ItemNode.Attributes["RightIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["RightIconOver"].Value;
					else
						return ItemNode.Attributes["RightIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("RightIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("RightIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("RightIconOver", value);
			}
		}

		/// <summary>
		/// Same -1 default and Int32.Parse behaviour as LeftIconWidth.
		/// </summary>
		public int RightIconWidth
		{
			get
			{
				if (ItemNode.Attributes["RightIconWidth"] != null)
					return Int32.Parse(ItemNode.Attributes["RightIconWidth"].Value);
				else
					return -1;
			}
			set 
			{
				ItemNode.SetAttribute("RightIconWidth", value.ToString()); 
			}
		}

		/// <summary>
		/// Plain pass-through; null when absent.
		/// </summary>
		public string SearchEngineLabel
		{
			get
			{
				if (ItemNode.Attributes["SearchEngineLabel"] != null)
					return ItemNode.Attributes["SearchEngineLabel"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("SearchEngineLabel");
				else
					ItemNode.SetAttribute("SearchEngineLabel", value);
			}
		}
		
		/// <summary>
		/// Falls back to DefaultItemSelectedCssClass for items without an image, then to aspnmI. It
		/// never falls back to CssClass, even when that has a value.
		/// </summary>
		public string SelectedCssClass
		{
			get
			{
				if (ItemNode.Attributes["SelectedCssClass"] != null)
					return ItemNode.Attributes["SelectedCssClass"].Value;
				else if (Image == null && Menu.DefaultItemSelectedCssClass != null)
					return Menu.DefaultItemSelectedCssClass;
				else if (Menu.useDefaultStyle)
					return "aspnmI";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedCssClass");
				else if (value != "aspnmI")
					ItemNode.SetAttribute("SelectedCssClass", value);
			}
		}

		/// <summary>
		/// Down variant: DefaultItemSelectedCssClassDown, then aspnmID.
		/// </summary>
		public string SelectedCssClassDown
		{
			get
			{
				if (ItemNode.Attributes["SelectedCssClassDown"] != null)
					return ItemNode.Attributes["SelectedCssClassDown"].Value;
				else if (Image == null && Menu.DefaultItemSelectedCssClassDown != null)
					return Menu.DefaultItemSelectedCssClassDown;
				else if (Menu.useDefaultStyle)
					return "aspnmID";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedCssClassDown");
				else if (value != "aspnmID")
					ItemNode.SetAttribute("SelectedCssClassDown", value);
			}
		}

		/// <summary>
		/// Over variant: DefaultItemSelectedCssClassOver, then aspnmIO.
		/// </summary>
		public string SelectedCssClassOver
		{
			get
			{
				if (ItemNode.Attributes["SelectedCssClassOver"] != null)
					return ItemNode.Attributes["SelectedCssClassOver"].Value;
				else if (Image == null && Menu.DefaultItemSelectedCssClassOver != null)
					return Menu.DefaultItemSelectedCssClassOver;
				else if (Menu.useDefaultStyle)
					return "aspnmIO";
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedCssClassOver");
				else if (value != "aspnmIO")
					ItemNode.SetAttribute("SelectedCssClassOver", value);
			}
		}

		/// <summary>
		/// No fallback to Image: an item with only Image set reads null here.
		/// </summary>
		public string SelectedImage
		{
			get
			{
				if (ItemNode.Attributes["SelectedImage"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedImage"].Value;
					else
						return ItemNode.Attributes["SelectedImage"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedImage");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedImage", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedImage", value);
			}
		}

		/// <summary>
		/// Down variant of SelectedImage; null when absent.
		/// </summary>
		public string SelectedImageDown
		{
			get
			{
				if (ItemNode.Attributes["SelectedImageDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedImageDown"].Value;
					else
						return ItemNode.Attributes["SelectedImageDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedImageDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedImageDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedImageDown", value);
			}
		}

		/// <summary>
		/// Over variant of SelectedImage; null when absent.
		/// </summary>
		public string SelectedImageOver
		{
			get
			{
				if (ItemNode.Attributes["SelectedImageOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedImageOver"].Value;
					else
						return ItemNode.Attributes["SelectedImageOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedImageOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedImageOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedImageOver", value);
			}
		}

		/// <summary>
		/// Relative to ImagesBaseURL; no fallback to LeftIcon.
		/// </summary>
		public string SelectedLeftIcon
		{
			get
			{
				if (ItemNode.Attributes["SelectedLeftIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedLeftIcon"].Value;
					else
						return ItemNode.Attributes["SelectedLeftIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedLeftIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedLeftIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedLeftIcon", value);
			}
		}

		/// <summary>
		/// Down variant of SelectedLeftIcon.
		/// </summary>
		public string SelectedLeftIconDown
		{
			get
			{
				if (ItemNode.Attributes["SelectedLeftIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedLeftIconDown"].Value;
					else
						return ItemNode.Attributes["SelectedLeftIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedLeftIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedLeftIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedLeftIconDown", value);
			}
		}

		/// <summary>
		/// Over variant of SelectedLeftIcon.
		/// </summary>
		public string SelectedLeftIconOver
		{
			get
			{
				if (ItemNode.Attributes["SelectedLeftIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedLeftIconOver"].Value;
					else
						return ItemNode.Attributes["SelectedLeftIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedLeftIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedLeftIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedLeftIconOver", value);
			}
		}

		/// <summary>
		/// Relative to ImagesBaseURL; no fallback to RightIcon.
		/// </summary>
		public string SelectedRightIcon
		{
			get
			{
				if (ItemNode.Attributes["SelectedRightIcon"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedRightIcon"].Value;
					else
						return ItemNode.Attributes["SelectedRightIcon"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedRightIcon");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedRightIcon", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedRightIcon", value);
			}
		}

		/// <summary>
		/// Down variant of SelectedRightIcon.
		/// </summary>
		public string SelectedRightIconDown
		{
			get
			{
				if (ItemNode.Attributes["SelectedRightIconDown"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedRightIconDown"].Value;
					else
						return ItemNode.Attributes["SelectedRightIconDown"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedRightIconDown");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedRightIconDown", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedRightIconDown", value);
			}
		}

		/// <summary>
		/// Over variant of SelectedRightIcon.
		/// </summary>
		public string SelectedRightIconOver
		{
			get
			{
				if (ItemNode.Attributes["SelectedRightIconOver"] != null)
					if (Menu.ImagesBaseURL != null)
						return Menu.ImagesBaseURL + ItemNode.Attributes["SelectedRightIconOver"].Value;
					else
						return ItemNode.Attributes["SelectedRightIconOver"].Value;
				else
					return null;
			}
			set 
			{
				if (value == null)
					ItemNode.RemoveAttribute("SelectedRightIconOver");
				else if (Menu.ImagesBaseURL != null)
					ItemNode.SetAttribute("SelectedRightIconOver", value.Replace(Menu.ImagesBaseURL, ""));
				else
					ItemNode.SetAttribute("SelectedRightIconOver", value);
			}
		}

		/// <summary>
		/// Scans direct children in document order and wraps the first one that
		/// Util.IsNodeMenuGroup accepts; later matches are ignored. A new MenuGroup is built on
		/// every read, so two reads give distinct objects over the same element, and null means
		/// there is no child group.
		/// </summary>
		public MenuGroup SubGroup
		{
			get
			{
				foreach (XmlNode c in ItemNode.ChildNodes)
					if (Util.IsNodeMenuGroup(c))
						return new MenuGroup((XmlElement)c, Menu);
				return null;
			}
		}

		/// <summary>
		/// Passed through as stored; the value isn't checked here.
		/// </summary>
		public string TextAlign
		{
			get
			{
				if (ItemNode.Attributes["TextAlign"] != null)
					return ItemNode.Attributes["TextAlign"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("TextAlign");
				else
					ItemNode.SetAttribute("TextAlign", value);
			}
		}

		/// <summary>
		/// A non-null URL on its own makes an enabled item both clickable and selectable.
		/// </summary>
		public string URL
		{
			get
			{
				if (ItemNode.Attributes["URL"] != null)
					return ItemNode.Attributes["URL"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("URL");
				else
					ItemNode.SetAttribute("URL", value);
			}
		}

		/// <summary>
		/// False when absent. The flag is only stored here; URL is returned unchanged whatever its
		/// value.
		/// </summary>
		public bool URLAbsolute
		{
			get
			{
				if (ItemNode.Attributes["URLAbsolute"] != null)
					return Boolean.Parse(ItemNode.Attributes["URLAbsolute"].Value);
				else
					return false;
			}
			set 
			{
				ItemNode.SetAttribute("URLAbsolute", value.ToString()); 
			}
		}

		/// <summary>
		/// Falls back to Menu.DefaultTarget when the item has no target of its own. Unlike the CSS
		/// properties, this fallback doesn't depend on Image.
		/// </summary>
		public string URLTarget
		{
			get
			{
				if (ItemNode.Attributes["URLTarget"] != null)
					return ItemNode.Attributes["URLTarget"].Value;
				else if (Menu.DefaultTarget != null)
					return Menu.DefaultTarget;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("URLTarget");
				else
					ItemNode.SetAttribute("URLTarget", value);
			}
		}

		/// <summary>
		/// Kept as a string like Height; the setter's ToString returns the same text.
		/// </summary>
		public string Width
		{
			get
			{
				if (ItemNode.Attributes["Width"] != null)
					return ItemNode.Attributes["Width"].Value;
				else
					return null;
			}
			set
			{
				if (value == null)
					ItemNode.RemoveAttribute("Width");
				else
					ItemNode.SetAttribute("Width", value.ToString()); 
			}
		}

		/// <summary>
		/// Appends a new empty MenuGroup element under this item and returns a wrapper for it. It
		/// doesn't check for an existing child group; SubGroup reports only the first one found.
		/// </summary>
		public MenuGroup AddSubGroup()
		{
			// Created from ItemNode's own document so AppendChild accepts it; XmlNode.AppendChild
			// rejects a node from a different XmlDocument.
			XmlElement n = ItemNode.OwnerDocument.CreateElement("MenuGroup");
			ItemNode.AppendChild(n);
			// Called after the append, so UpdateGroups runs against a tree that already contains
			// the new group.
			Menu.Groups.UpdateGroups();
			return new MenuGroup(n, Menu);
		}

		public void RemoveSubGroup()
		{
			// Removes only the first child that Util.IsNodeMenuGroup accepts, and does nothing
			// when there is none.
			foreach (XmlNode c in ItemNode.ChildNodes)
				if (Util.IsNodeMenuGroup(c))
				{
					ItemNode.RemoveChild(c);
					Menu.Groups.UpdateGroups();
					// Leaving the loop at once stops enumerating ChildNodes right after the list
					// changed and limits the removal to a single group.
					break;
				}
		}

		/// <summary>
		/// Assignment order matters: ItemNode and Menu must be set before the ID and
		/// CausesValidation reads below, because those getters use both.
		/// </summary>
		public MenuItem(XmlElement node, MenuGroup parentGroup, ASPnetMenu menu)
		{
			ItemNode = node;
			_ParentGroup = parentGroup;
			Menu = menu;

			// Captured once; later changes to the attribute are not copied into the field.
			if (node.Attributes["ClientSideID"] != null)
				ClientSideID = node.Attributes["ClientSideID"].Value;

			// The && chain short-circuits, so CausesValidation and its Boolean.Parse are evaluated
			// only when this item's ID equals the postback ID. Example: PostBackItemID m3, ID m3,
			// no attribute and Menu.CausesValidation true sets PerformPageValidate. An item with a
			// null ID never matches a non-null PostBackItemID, and this line only sets the flag,
			// never clears it.
			if (Menu.PostBackItemID != null && Menu.PostBackItemID == ID && CausesValidation)
				Menu.PerformPageValidate = true;
		}
	}
}
