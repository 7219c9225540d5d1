/*
 * Base for item renderers. The constructor resolves how the item looks in the current selection
 * state, parses its keyboard shortcut, and registers hover and pressed images and shortcuts with
 * the menu, so building an item changes shared menu state. Render picks an image, icon or CSS
 * layout for a subclass to write. Other helpers build the client-side click script, the
 * expand-effect filter string, and a plain link tree for search engines.
 */
using System;
using System.Web.UI;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{
internal abstract class MenuItemRenderBase: MenuItem
{
	#region Abstract methods;

	public abstract void RenderCssItem (HtmlTextWriter output);
	public abstract void RenderImageItem (HtmlTextWriter output);
	public abstract void RenderIconItem (HtmlTextWriter output);

	#endregion Abstract methods;

	#region Constructor;

	public MenuItemRenderBase (XmlElement node, MenuGroup parentGroup, ASPnetMenu menu)
		:
		base (node, parentGroup, menu)
	{
		// Order matters. Appearance values must be set before the preload step, which reads the
		// resolved Over and Down properties. Keyboard values must be set before
		// AddKeyboardShortcutToList, which reads KeyboardAccessible. Each construction appends to
		// the menu's image list and shortcut buffer again.
		AssignAppearancePropertyValues ();
 		AssignKeyboardAccessPropertyValues ();
 		AddPreloadImagesToImageList ();
 		AddKeyboardShortcutToList ();
	}

	#endregion Constructor;

	#region Properties;

	private bool _KeyboardAccessible = false;
	private bool _AltKey;
	private bool _ShiftKey;
	private bool _CtrlKey;
	/// <summary>
	/// -1 means no key was resolved. It stays -1 unless the shortcut parses.
	/// </summary>
	private int _KeyCode = -1;
	private string _CssClass;
	private string _CssClassDown;
	private string _CssClassOver;
	private string _Image;
	private string _ImageDown;
	private string _ImageOver;
	private string _LeftIcon;
	private string _LeftIconDown;
	private string _LeftIconOver;
	private string _RightIcon;
	private string _RightIconDown;
	private string _RightIconOver;
	public bool AltKey                      { get { return _AltKey;}}
	public override string CssClass         { get { return _CssClass;} }
	public override string CssClassDown     { get { return _CssClassDown;} }
	public override string CssClassOver     { get { return _CssClassOver;} }
	public bool CtrlKey                     { get { return _CtrlKey;}}
	public override string Image           { get { return _Image;} }
	public override string ImageDown       { get { return _ImageDown;} }
	public override string ImageOver       { get { return _ImageOver;} }
	public bool KeyboardAccessible          { get { return _KeyboardAccessible;}}
	public int KeyCode                      { get { return _KeyCode;}}
	public override string LeftIcon        { get { return _LeftIcon;} }
	public override string LeftIconDown    { get { return _LeftIconDown;} }
	public override string LeftIconOver    { get { return _LeftIconOver;} }
	public override string RightIcon       { get { return _RightIcon;} }
	public override string RightIconDown   { get { return _RightIconDown;} }
	public override string RightIconOver   { get { return _RightIconOver;} }
	public bool ShiftKey                    { get { return _ShiftKey;}}

	#endregion Properties;

	#region Render Method;

	public void Render (HtmlTextWriter output)
	{
		// An image takes priority over icons. An item with no icons still uses the icon layout
		// when its parent group is vertical and reports a left or right icon width above zero.
		// Otherwise it uses the CSS layout.
		if (Image != null)
			RenderImageItem (output);
		else
		{
			if (LeftIcon != null || RightIcon != null)
				RenderIconItem (output);
			else
				if ((ParentGroup.MaxLeftIconWidth > 0 ||
						ParentGroup.MaxRightIconWidth > 0) &&
						ParentGroup.Orientation == "vertical")
					RenderIconItem (output);
				else
					RenderCssItem (output);
		} // if not image
	} // Render

	#endregion Render Method

	#region Helper methods;

	protected string generateClickCommand ()
	{
		string clickCommand = "";

		string hideMenuCmd = "";
		string fullUrlResult = "";
		// A disabled item gets an empty command, whatever its URL or ID.
		if (IsDisabled)
			return "";
		else
		{
			// ClientSideOnClick takes precedence over everything
			if (ClientSideOnClick != null)
			{
				// A client-side handler replaces URL and postback handling entirely. Open menus
				// are hidden before it runs.
				clickCommand = "aspnm_hideAllGroups();" + ClientSideOnClick;
				return clickCommand;
			}

			if (URL != null)
			{
				// The URL is resolved against BaseURL first. With a target it opens in a named
				// window; without one it replaces the current location.
				fullUrlResult = Menu.RedirectURL (Menu.BaseURL, URL);
				if (URLTarget != null)
					hideMenuCmd = "aspnm_hideAllGroups();window.open('" + fullUrlResult + "','" + URLTarget + "');";
				else
					hideMenuCmd = "aspnm_hideAllGroups();document.location.href='" + fullUrlResult + "';";
			}
			// How the command is chosen: URL only gives the navigation script. ID only gives a
			// postback hyperlink for the menu, with the ID as its argument. Both give a postback
			// when the resolved URL is the current page, and navigation otherwise. Neither leaves
			// an empty string.
			if (URL != null && ID == null)
				clickCommand = hideMenuCmd;
			else
				if (URL == null && ID != null)
					clickCommand = this.Menu.Page.GetPostBackClientHyperlink (Menu, ID);
				else
					if (URL != null && ID != null)
						// if the URL is actually to the current page
						// use the .ASPX postback mechanism (keeps things tighter, and allows for other post data to be utilized)
						// otherwise, use the supplied popup script (can handle popups, and other functionality as needs dictate)
						if (Menu.IsEquivalentToCurrentURL (fullUrlResult))
							clickCommand = this.Menu.Page.GetPostBackClientHyperlink (Menu, ID);
						else // the url is on another page
							clickCommand = hideMenuCmd;
			// ASP.NET postback hyperlinks begin with "javascript:". The prefix is stripped so the
			// text can run as an inline handler. With CausesValidation set, the postback is
			// wrapped so it runs only when the page has no client validator or validation passes.
			if (clickCommand.StartsWith ("javascript:"))
			{
				// strip off the javascript protocol
				clickCommand = clickCommand.Replace ("javascript:", "");
				// if required, wrap it in validation! page validator must be included
				if (CausesValidation)
					clickCommand = "{aspnm_hideAllGroups(); if (typeof(Page_ClientValidate) != 'function' || Page_ClientValidate()) " + clickCommand + "}";
			}
			return clickCommand;
		}
	}

	protected string getCollapseEffect ()
	{
		// Collapsing never uses an effect. This returns the JavaScript null literal as text.
		return "null";
	}

	protected string getExpandEffect ()
	{
		string effect = "null";
		// Converts milliseconds to seconds using the invariant culture, so the decimal separator
		// is always a dot. For example, an EffectDuration of 250 gives "0.25".
		string effectTime = (Menu.EffectDuration / 1000.0f).ToString (System.Globalization.NumberFormatInfo.InvariantInfo);

		// No effect is produced unless the browser supports expand effects. The else belongs to
		// the inner if, so a child group without an ExpandEffect attribute falls back to the
		// menu-wide ExpandEffect.
		if (Menu.isBrowserSupportingExpandEffects)
			if (Util.FindChildGroupNode (ItemNode).Attributes ["ExpandEffect"] != null)
				switch (Util.FindChildGroupNode (ItemNode).Attributes ["ExpandEffect"].Value.ToLower ())
				{
						// Each result is quoted so it can be inserted into generated script as a
						// string argument, while "null" stays unquoted.
						case "none" : effect = "null"; break;
						case "dissolve": effect = "'revealTrans(transition=12, duration=" + effectTime + ")'"; break;
						case "fade": effect = "'progid:DXImageTransform.Microsoft.Fade(overlap=1.0, duration=" + effectTime + ")'"; break;
						case "inset": effect = "'progid:DXImageTransform.Microsoft.Inset(duration=" + effectTime + ")'"; break;
						case "pixelate": effect = "'progid:DXImageTransform.Microsoft.Pixelate(maxsquare=15, duration=" + effectTime + ")'"; break;
						case "random": effect = "'revealTrans(transition=24, duration=" + effectTime + ")'"; break;
						case "squareiris": effect = "'revealTrans(transition=1, duration=" + effectTime + ")'"; break;
						case "stretchleftright": effect = "'progid:DXImageTransform.Microsoft.Stretch(duration=" + effectTime + ")'"; break;
						case "stretchtopdown": effect = "'revealTrans(transition=16, duration=" + effectTime + ")'"; break;
				}
			else // no local effect was defined
				switch (Menu.ExpandEffect)
				{
						case ASPnetMenuEffect.None: break;
						case ASPnetMenuEffect.Dissolve: effect = "'revealTrans(transition=12, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Fade: effect = "'progid:DXImageTransform.Microsoft.Fade(overlap=1.0, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Inset: effect = "'progid:DXImageTransform.Microsoft.Inset(duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Pixelate: effect = "'progid:DXImageTransform.Microsoft.Pixelate(maxsquare=15, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Random: effect = "'revealTrans(transition=24, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.SquareIris: effect = "'revealTrans(transition=1, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.StretchLeftRight: effect = "'progid:DXImageTransform.Microsoft.Stretch(duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.StretchTopDown: effect = "'revealTrans(transition=16, duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.GradientWipe: effect = "'progid:DXImageTransform.Microsoft.GradientWipe(duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Iris: effect = "'progid:DXImageTransform.Microsoft.Iris(duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Slide: effect = "'progid:DXImageTransform.Microsoft.Slide(duration=" + effectTime + ")'"; break;
						case ASPnetMenuEffect.Wipe: effect = "'revealTrans(transition=5, duration=" + effectTime + ")'"; break;
				}
		return effect;
	}
	public void RenderForSearchEngine (HtmlTextWriter output, string parentItemDescription)
	{
		// A hidden item is skipped together with its whole subtree.
		if (!IsVisible)
			return;
		string curItemDescription = "";
		// SearchEngineLabel or Alt replaces the path outright. Only Label is prefixed with the
		// parent's path. Example: a parent path of "Products / " and a Label of "Tools" give
		// "Products / Tools".
		if (SearchEngineLabel != null)
			curItemDescription = SearchEngineLabel;
		else
			if (Alt != null)
				curItemDescription = Alt;
			else
				if (Label != null)
					curItemDescription = parentItemDescription + Label;

		// Only items with a URL write a link. Items without one still recurse into their children.
		if (URL != null)
		{
			output.AddAttribute ("href", Menu.RedirectURL (Menu.BaseURL, URL));
			output.RenderBeginTag ("a");
			output.Write (curItemDescription);
			output.RenderEndTag ();
 		}

		// CurrentRenderingLevel acts as a remaining-depth counter on the menu: it is lowered
		// before children are visited and restored afterwards. Starting at 2, a top item lowers it
		// to 1 and renders its children. Each child lowers it to 0 and does not descend further.
		Menu.CurrentRenderingLevel--;
		if (Menu.CurrentRenderingLevel != 0)
			foreach (XmlNode node in ItemNode.ChildNodes)
			if (Util.IsNodeMenuGroup (node))
			{
				// Only the first child group is walked. Its items are wrapped as MenuItemDefault
				// using that group's renderer, and each passes its own path on with " / " added.
				foreach (XmlNode itemNode in node.ChildNodes)
					if (Util.IsNodeMenuItem (itemNode))
						new MenuItemDefault ((System.Xml.XmlElement)itemNode, Menu.GetMenuGroupRenderBase ((System.Xml.XmlElement)node), Menu).RenderForSearchEngine (output, curItemDescription + " / ");
				break;
			}// foreach group
		Menu.CurrentRenderingLevel++;
	}

	// checks selected attribute and returns proper, selected, property value

	string ActivePropertyValue (string selectedValue,
		string childSelectedValue, string defaultValue)
	{
		// Uses the same order of choice as the group version, but with this item's selection
		// flags.
		if (!Menu.HighlightSelectedPath)
			return defaultValue;
		else
			if (itemIsSelected && selectedValue != null)
				return selectedValue;
			else
				if (itemOrItsChildIsSelected && childSelectedValue != null)
					return childSelectedValue;
				else
					return defaultValue;
	}

	// properties, grouped. New!
	bool itemIsSelected;
	bool itemOrItsChildIsSelected;

	void AssignAppearancePropertyValues ()
	{
		// A forced highlighted item on the menu replaces normal selection when deciding this
		// item's state.
		if (Menu.ForceHighlightedItem != null)
		{
			itemIsSelected = IsForceHighlighted;
			itemOrItsChildIsSelected = IsForceHighlighted || IsChildForceHighlighted;
		}
		else
		{
			itemIsSelected = IsSelected;
			itemOrItsChildIsSelected = IsSelected || IsChildSelected;
		}
		_CssClass = ActivePropertyValue (SelectedCssClass, ChildSelectedCssClass, base.CssClass);
		_CssClassDown = ActivePropertyValue (SelectedCssClassDown, ChildSelectedCssClassDown, base.CssClassDown);
		_CssClassOver = ActivePropertyValue (SelectedCssClassOver, ChildSelectedCssClassOver, base.CssClassOver);
		// Image and icon paths go through ResolveTilde after the variant is chosen, so the
		// resolved form is what rendering and preloading see.
		_Image = Menu.ResolveTilde (ActivePropertyValue (SelectedImage, ChildSelectedImage, base.Image));
		_ImageDown = Menu.ResolveTilde (ActivePropertyValue (SelectedImageDown, ChildSelectedImageDown, base.ImageDown));
		_ImageOver = Menu.ResolveTilde (ActivePropertyValue (SelectedImageOver, ChildSelectedImageOver, base.ImageOver));
		_LeftIcon = Menu.ResolveTilde (ActivePropertyValue (SelectedLeftIcon, ChildSelectedLeftIcon, base.LeftIcon));
		_LeftIconDown = Menu.ResolveTilde (ActivePropertyValue (SelectedLeftIconDown, ChildSelectedLeftIconDown, base.LeftIconDown));
		_LeftIconOver = Menu.ResolveTilde (ActivePropertyValue (SelectedLeftIconOver, ChildSelectedLeftIconOver, base.LeftIconOver));
		_RightIcon = Menu.ResolveTilde (ActivePropertyValue (SelectedRightIcon, ChildSelectedRightIcon, base.RightIcon));
		_RightIconDown = Menu.ResolveTilde (ActivePropertyValue (SelectedRightIconDown, ChildSelectedRightIconDown, base.RightIconDown));
		_RightIconOver = Menu.ResolveTilde (ActivePropertyValue (SelectedRightIconOver, ChildSelectedRightIconOver, base.RightIconOver));
	}

	void AddPreloadImagesToImageList ()
	{
		// Only the Over and Down variants are registered for preloading. The base image and icons
		// are not.
		if (ImageOver != null)
			Menu.AddToImageList (ImageOver);
		if (ImageDown != null)
			Menu.AddToImageList (ImageDown);
		if (LeftIconOver != null)
			Menu.AddToImageList (LeftIconOver);
		if (LeftIconDown != null)
			Menu.AddToImageList (LeftIconDown);
		if (RightIconOver != null)
			Menu.AddToImageList (RightIconOver);
		if (RightIconDown != null)
			Menu.AddToImageList (RightIconDown);
	}

	void AddKeyboardShortcutToList ()
	{
		if (KeyboardAccessible)
		{
			// Each shortcut appends an entry of the form "[keyCode,alt,ctrl,shift,'clientId'],"
			// including the trailing comma. For example, Ctrl+S adds
			// "[83,false,true,false,'<id>'],".
			Menu.KeyboardShortcuts.Append ("[");
			Menu.KeyboardShortcuts.Append (KeyCode.ToString ());
			Menu.KeyboardShortcuts.Append (",");
			Menu.KeyboardShortcuts.Append ((AltKey) ? "true" : "false");
			Menu.KeyboardShortcuts.Append (",");
			Menu.KeyboardShortcuts.Append ((CtrlKey) ? "true" : "false");
			Menu.KeyboardShortcuts.Append (",");
			Menu.KeyboardShortcuts.Append ((ShiftKey) ? "true" : "false");
			Menu.KeyboardShortcuts.Append (",");
			Menu.KeyboardShortcuts.Append ("'" + ClientSideID + "'");
			Menu.KeyboardShortcuts.Append ("]");
			Menu.KeyboardShortcuts.Append (",");
		}
	}

	void AssignKeyboardAccessPropertyValues ()
	{
		_KeyboardAccessible = false;
		// The item is not keyboard accessible if it cannot be clicked or has no shortcut.
		if (!IsClickable || KeyboardShortcut == null)
			return;
		// Spaces are removed and the text is upper-cased. For example, "ctrl + s" becomes
		// "CTRL+S".
		string key = KeyboardShortcut.Replace (" ", "").ToUpper ();
		if (key == "")
			return;
		// Each modifier is detected and removed wherever it appears, so the remainder is the key
		// name alone. "ALT+CTRL+F5" leaves "F5".
		_AltKey = FindAndRemove ("ALT+", ref key);
		_CtrlKey = FindAndRemove ("CTRL+", ref key);
		_ShiftKey = FindAndRemove ("SHIFT+", ref key);
		switch (key.Length)
		{
						case 0 :
						return;
						case 1:
						// A single character becomes its character code: "S" gives 83 and "1"
						// gives 49.
						_KeyCode = System.Convert.ToInt32 (key [ 0 ]);
						break;
						default :
						// A longer name resolves only as F1 to F12. Anything else leaves the item
						// inaccessible.
						_KeyCode = ResolveStringConstant (key);
						if (_KeyCode == -1)
							return;
						break;
		}
		_KeyboardAccessible = true;
	}

	bool FindAndRemove (string small, ref string big)
	{
		// Replace removes every occurrence, not just the first.
		if (big.IndexOf (small) >= 0)
		{
			big = big.Replace (small, "");
			return true;
		}
		else
			return false;
	}
		int ResolveStringConstant (string keyName)

	{
		// "F" followed by a number from 1 to 12 returns that number plus 111, so "F5" gives 116.
		// "F13", "FX" and a bare "F" return -1; for "" or "X", the conversion throws and the
		// exception is swallowed.
		if (keyName [ 0 ] != 'F')
			return -1;
		keyName = keyName.Substring (1);
		int i = -1;
		try
		{
			i = System.Convert.ToInt32 (keyName);
		}
		catch {}
		if (1 <= i && i <= 12)
			return i + 111;
		else
			return -1;
	}

	#endregion Helper methods;

}

}
