/*
 * Event data carrying the selected menu item and its ID string.
 */
using System;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation
{
public class MenuItemSelectedEventArgs: EventArgs
{
	public string ItemID;
	public MenuItem Item;
}

}
