/*
 * A live, editable view of one group's child nodes. Unlike MenuGroups, it keeps no copy, so every
 * lookup, count, add and remove works directly on the group's XmlElement and builds new MenuItem
 * wrappers. Edits change the shared XML document at once. The enumerator and CopyTo read the same
 * live child list.
 */
using System;
using System.Web.UI;
using System.Collections;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{

public class MenuItems: ICollection
{
	MenuGroup  _parentGroup;
	ASPnetMenu _menu;

	// API

	// ctors
	public MenuItems (XmlElement GroupNode, ASPnetMenu Menu)
	{
		_menu = Menu;

		// A new MenuGroup is wrapped around the given node and passed to every item as its parent.
		_parentGroup = new MenuGroup (GroupNode, Menu);
	}

	// properties
	public MenuItem this [ string key ]
	{
		get
		{
			// Matches on the exact ID attribute value. When IDs repeat, the first matching child
			// wins.
			XmlElement childNode = FindChildByID (key);
			if (childNode != null)
				return MenuItemFromChildNode (childNode);
			else
				return null;
		}
	}

	public MenuItem this [ int index ]
	{
		get
		{
			// Positions count every child node, not only MenuItem elements. Count and the removal
			// methods use the same numbering.
			if (0 <= index && index < _parentGroup.GroupNode.ChildNodes.Count)
				return MenuItemFromChildNode (_parentGroup.GroupNode.ChildNodes [index]);
			else
				return null;
		}
	}

	// methods
	public MenuItem Add ()
	{
		// A new item is a bare MenuItem element with no attributes, created in the group's own
		// document and added at the end.
		XmlElement newChild = _parentGroup.GroupNode.OwnerDocument.CreateElement ("MenuItem");
		_parentGroup.GroupNode.AppendChild (newChild);
		return MenuItemFromChildNode (newChild);
	}

	public MenuItem AddAt (int index)
	{
		// Valid positions run from 0 to Count inclusive, and Count appends. With 3 children,
		// AddAt(3) appends and AddAt(4) returns null.
		if (index < 0 || _parentGroup.GroupNode.ChildNodes.Count < index)
			return null;
		if (_parentGroup.GroupNode.ChildNodes.Count == index)
			return Add ();

		XmlElement newChild = _parentGroup.GroupNode.OwnerDocument.CreateElement ("MenuItem");
		XmlElement oldChild = (XmlElement) _parentGroup.GroupNode.ChildNodes [index];
		_parentGroup.GroupNode.InsertBefore (newChild, oldChild);
		return MenuItemFromChildNode (newChild);
	}

	public void Clear ()
	{
		// Count is read first because each Remove(0) shortens the list. The loop therefore removes
		// exactly the starting number of children.
		int count = Count;

		for (int i = 0; i < count; i++)
			Remove (0);
	}

	public void Remove (string key)
	{
		XmlElement node = FindChildByID (key);
		// An unknown ID is ignored silently.
		if (node != null)
			_parentGroup.GroupNode.RemoveChild (node);
	}

	public void Remove (int index)
	{
		if (0 <= index && index < _parentGroup.GroupNode.ChildNodes.Count)
			_parentGroup.GroupNode.RemoveChild (_parentGroup.GroupNode.ChildNodes [index]);
	}

	// helper
	MenuItem MenuItemFromChildNode (XmlNode childNode)
	{
		return new MenuItem ((XmlElement) childNode, _parentGroup, _menu);
	}

	XmlElement FindChildByID (string ItemID)
	{
		// Text and comment nodes have null Attributes and are skipped.
		foreach (XmlNode curChild in _parentGroup.GroupNode.ChildNodes)
			if (curChild.Attributes != null && curChild.Attributes [ "ID" ] != null)
				if (curChild.Attributes [ "ID" ].Value == ItemID)
					return (XmlElement) curChild;
		return null;
	}

	// ICollection

	public int Count { get { return _parentGroup.GroupNode.ChildNodes.Count; } }
	public bool IsSynchronized { get { return true; } }
  public object SyncRoot { get { return null; } }
  public void CopyTo (Array array, int index)
  {
	  for (int i = 0; i < _parentGroup.GroupNode.ChildNodes.Count; i++)
      array.SetValue (MenuItemFromChildNode (_parentGroup.GroupNode.ChildNodes [i]), i + index);
  }

	// IEnumerable

	public ItemEnumerator GetEnumerator ()
	{
		// The enumerator holds the live ChildNodes list, so adding or removing items during
		// enumeration shifts what it returns.
		return new ItemEnumerator (_parentGroup, _menu);
	}
	System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
	{
		return GetEnumerator ();
	}

	// Inner Class: ItemEnumerator
	//---------------------------

	public class ItemEnumerator : System.Collections.IEnumerator
	{
		int index;
		ASPnetMenu _menu;
		MenuGroup _parentGroup;
		XmlNodeList _items;
		public ItemEnumerator (MenuGroup parentGroup, ASPnetMenu menu)
		{
			_menu = menu;
			_parentGroup = parentGroup;
			_items = parentGroup.GroupNode.ChildNodes;
			index = -1;
		}
		public void Reset () { index = -1; }
		public bool MoveNext () { index ++; return index < _items.Count; }
		public MenuItem Current { get { return new MenuItem ((XmlElement) _items [index], _parentGroup, _menu); } }
		object System.Collections.IEnumerator.Current { get { return Current; } }
	}
}

}
