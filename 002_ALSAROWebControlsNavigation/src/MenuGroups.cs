/*
 * Builds a flat, depth-first list of the MenuGroup elements under the menu's top group node, along
 * with an index from group ID to list position. Each lookup or enumeration returns a new MenuGroup
 * wrapper. The list is a snapshot: after the XML changes, UpdateGroups must run again or positions
 * and IDs go stale.
 */
using System;
using System.Web.UI;
using System.Collections;
using System.Xml;

namespace ALSARO.WebControls.Navigation
{

public class MenuGroups: ICollection
{
	ASPnetMenu _menu;
	ArrayList  _groups;
	/// <summary>
	/// Maps a group's ID attribute value to its position in _groups.
	/// </summary>
	Hashtable  _groupIDs;

	// API
   //================

	public MenuGroups (ASPnetMenu Menu)
	{
		_menu = Menu;
		_groups = new ArrayList ();
		_groupIDs = new Hashtable ();

		UpdateGroups ();
	}

	// properties

	public MenuGroup this [ string key ]
	{
		get
		{
			// Each access builds a new MenuGroup over the same XmlElement, so wrappers share the
			// node but are separate objects.
			if (_groupIDs.ContainsKey (key))
				return new MenuGroup ((XmlElement) _groups [(int) _groupIDs [key]], _menu);
			else
				return null;
		}
	}

	public MenuGroup this [ int index ]
	{
		get
		{
			// An index out of range returns null instead of throwing.
			if (0 <= index && index < _groups.Count)
				return new MenuGroup ((XmlElement) _groups [index], _menu);
			else
				return null;
		}
	}

	// methods

	internal void UpdateGroups () // HACK: friend
	{
		_groups.Clear ();
		_groupIDs.Clear ();

		AddMenuGroups (_menu.TopGroupNode);
	}

	private void AddMenuGroups (XmlNode curGroupNode)
	{
		// With no top group node, the node of the menu's TopGroup is added instead, and no
		// recursion takes place.
		if (curGroupNode == null)
			AddGroup (_menu.TopGroup.GroupNode);
		else
			{
			// add this group if it's a menu group
			if (Util.IsNodeMenuGroup (curGroupNode))
				AddGroup (curGroupNode);

			// loop through item nodes and recusrsively iterate, looking for more groups
			foreach (XmlNode itemNode in curGroupNode.ChildNodes)
				{
				// Only the first MenuGroup child of each item is followed. The break skips any
				// later group siblings under the same item.
				if (Util.IsNodeMenuItem (itemNode))
					foreach (XmlNode groupNode in itemNode.ChildNodes)
					if (Util.IsNodeMenuGroup (groupNode))
						{
						AddMenuGroups (groupNode);
						break;
						} // foreach group
				} // foreach item
			} // if not topgrouphandle
	}

	private void AddGroup (XmlNode groupNode)
	{
		_groups.Add (groupNode);
		string id =
		   groupNode.Attributes ["ID"] == null ?
				   null : groupNode.Attributes ["ID"].Value;

		// A group without an ID can only be reached by index. A repeated ID makes Hashtable.Add
		// throw.
		if (id != null)
			_groupIDs.Add (id, _groups.Count - 1);
	}

	// ICollection

	public int Count { get { return _groups.Count; } }
	public bool IsSynchronized { get { return _groups.IsSynchronized; } }
	public object SyncRoot { get { return _groups.SyncRoot; } }
	public void CopyTo (Array array, int index) { _groups.CopyTo( array, index ); }

	// IEnumerable

	public GroupEnumerator GetEnumerator ()
	{
		// The enumerator holds the same ArrayList, so calling UpdateGroups during enumeration
		// changes what it returns.
		return new GroupEnumerator (_menu, _groups);
	}
	System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
	{
		return GetEnumerator ();
	}

	// Inner Class: GroupEnumerator
	//---------------------------

	public class GroupEnumerator : System.Collections.IEnumerator
	{
		ASPnetMenu _menu;
		ArrayList _groups;
		int index;
		public GroupEnumerator (ASPnetMenu menu, ArrayList groups)
		{
			_menu = menu;
			_groups = groups;
			index = -1;
		}
		public void Reset () { index = -1; }
		public bool MoveNext () { index ++; return index < _groups.Count; }
		public MenuGroup Current { get { return new MenuGroup ((XmlElement) _groups [index], _menu); } }
		object System.Collections.IEnumerator.Current { get { return Current; } }
	}
}

}
