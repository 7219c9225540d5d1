/*
 * Base for group renderers. On construction it works out whether the group counts as selected and
 * picks its CSS class from that. Render then hands off to a horizontal or vertical layout that a
 * subclass supplies. Subclasses also write the group's start, its end and each item.
 */
using System.Web.UI;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{
	internal abstract class MenuGroupRenderBase : MenuGroup
	{
		#region Abstract methods;

		public abstract void RenderHorizontal (HtmlTextWriter output);
		public abstract void RenderVertical (HtmlTextWriter output);
		public abstract void RenderStart (HtmlTextWriter output);
		public abstract void RenderEnd (HtmlTextWriter output);
		public abstract void RenderItem (HtmlTextWriter output, XmlNode itemNode);

		#endregion Abstract methods;

		#region Constructor;

		public MenuGroupRenderBase (
			XmlElement node, ASPnetMenu menu)
			: base (node, menu)
		{
			// Runs in the constructor so that CssClass is already resolved before any Render call.
			// It relies on the base constructor having stored the node and the menu.
			AssignPropertyValues ();
		}

		#endregion Constructor;

		#region Properties;

		string _CssClass;
		public override string CssClass         { get { return _CssClass;} }

		#endregion Properties;

		#region Render Method;

		public void Render (HtmlTextWriter output)
		{
			// The match is case-sensitive. Any other value, including null or "Horizontal", takes
			// the vertical layout.
			switch (Orientation) {
				case "horizontal":
					RenderHorizontal(output);
					break;
				case "vertical":
					RenderVertical(output);
					break;
				default:
					RenderVertical(output);
					break;
			}
		}

		#endregion Render Method

		#region Helper methods;

		// determines if default style should be used when rendering

		protected bool useDefaultStyle ()
		{
			// Default styling is used only when the menu has no default group or item class, this
			// group has no class, and no child MenuItem has a CssClass or Image attribute. Calling
			// this also has a side effect: when it returns true, it sets the menu's
			// useDefaultStyle flag.
			bool use = true;
			// check this group's properties
			if (Menu.DefaultGroupCssClass != null ||
					Menu.DefaultItemCssClass != null ||
					CssClass != null)
				use = false;
			// check group's child items
			for (int i = 0; i < GroupNode.ChildNodes.Count; i++)
				if ( Util.IsNodeMenuItem (GroupNode.ChildNodes [i]) &&
						(GroupNode.ChildNodes [i].Attributes ["CssClass"] != null ||
						GroupNode.ChildNodes [i].Attributes ["Image"] != null) )
					use = false;
			// if we're using default style, tell ASPnetMenu not to render it; it has already been rendered in our style
			if (use)
				Menu.useDefaultStyle = true;
			return use;
		}

		// checks selected attribute and returns proper, selected, property value

		string ActivePropertyValue (string selectedValue,
			string childSelectedValue, string defaultValue)
		{
			// Order of choice: with path highlighting off, the default always wins. Otherwise the
			// selected value is used, then the child-selected value, then the default, and each
			// null candidate is skipped. Example: the group is not selected but a child is, and
			// ChildSelectedCssClass is "open", so the result is "open".
			if (!Menu.HighlightSelectedPath)
				return defaultValue;
			else
				if (groupIsSelected &&
						selectedValue != null)
					return selectedValue;
				else
					if (groupOrItsChildIsSelected &&
							childSelectedValue != null)
						return childSelectedValue;
					else
						return defaultValue;
		}

		// properties, grouped. New!
		bool groupIsSelected;
		/// <summary>
		/// Both flags are set once by AssignPropertyValues and are read only through
		/// ActivePropertyValue.
		/// </summary>
		bool groupOrItsChildIsSelected;

		void AssignPropertyValues ()
		{
			// When the menu names a forced highlighted item, that alone decides the selection
			// state and normal selection is ignored.
			if (Menu.ForceHighlightedItem != null)
			{
				groupIsSelected = IsForceHighlighted;
				groupOrItsChildIsSelected = IsForceHighlighted || IsChildForceHighlighted;
			}
			else
			{
				groupIsSelected = IsSelected;
				groupOrItsChildIsSelected = IsSelected || IsChildSelected;
			}
			// base.CssClass is the raw value. The CssClass override returns this resolved result.
			_CssClass = ActivePropertyValue (SelectedCssClass, ChildSelectedCssClass, base.CssClass);
		}

		#endregion Helper methods;

	}
}
