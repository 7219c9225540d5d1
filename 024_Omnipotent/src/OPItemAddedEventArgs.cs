/*
 * Event data carrying a list item and its integer index, both fixed at construction and exposed
 * read-only.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Omnipotent
{
	public class OPItemAddedEventArgs : System.EventArgs
	{
		//Constructor
		public OPItemAddedEventArgs(ListItem it, int idx)
		{
			m_item = it;
			m_idx = idx;
		}

		public ListItem item
		{
			get { return m_item; }
		}
		public int Index
		{
			get { return m_idx; }
		}
		private ListItem m_item;
		private int m_idx;
	}
}
