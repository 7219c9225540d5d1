/*
 * Static helpers shared by the renderers. They test element names in the menu XML (MenuGroup,
 * MenuItem, MenuData), find the first child of a given kind, and build pieces of client-side
 * script.
 */
using System;
using System.Xml;
using System.Web.UI;

namespace ALSARO.WebControls.Navigation
{
	internal class Util
	{
		public static string ScriptBegin = "<script language=\"javascript\" type=\"text/javascript\">\n//<![CDATA[\n";
		public static string ScriptEnd = "\n//]]>\n</script>\n";

		/// <summary>
		/// Name tests are case-sensitive and accept only element nodes. A null node gives false.
		/// </summary>
		public static bool IsNodeMenuGroup (XmlNode node)
			{return node != null && node.NodeType == XmlNodeType.Element && node.Name == "MenuGroup" ;}
		public static bool IsNodeMenuItem (XmlNode node)
			{return node != null && node.NodeType == XmlNodeType.Element && node.Name == "MenuItem" ;}
		public static bool IsNodeMenuData (XmlNode node)
			{return node != null && node.NodeType == XmlNodeType.Element && node.Name == "MenuData";}
		public static bool GroupNodeContainsItems (XmlNode groupNode)
		{
			foreach (XmlNode itemNode in groupNode.ChildNodes)
				if (IsNodeMenuItem (itemNode))
					return true;
			return false;
		}
		public static bool ItemNodeHasSubgroup (XmlNode itemNode)
		{
			foreach (XmlNode childNode in itemNode.ChildNodes)
				if (IsNodeMenuGroup (childNode))
					return true;
			return false;
		}

		/// <summary>
		/// Returns the first MenuGroup child, or null if there is none. Later groups are ignored.
		/// </summary>
		public static XmlNode FindChildGroupNode (XmlNode node)
		{
			foreach (XmlNode childNode in node.ChildNodes)
				if (IsNodeMenuGroup (childNode))
					return childNode;
			return null;
		}
		public static XmlNode FindChildMenuDataNode (XmlNode node)
		{
			foreach (XmlNode childNode in node.ChildNodes)
				if (IsNodeMenuData (childNode))
					return childNode;
			return null;
		}

		/// <summary>
		/// Wraps the text in single quotes, escaping characters that would end the literal or the
		/// script block. Null becomes a bare null.
		/// </summary>
		public static string JavaScriptLiteral (string str)
		{
			// Backslashes are escaped first so that later escapes are not doubled. Example: O'Neil
			// becomes 'O\'Neil', and "</script>" becomes '\x3C/script\x3E'.
			return str == null ? "null" : "'" + str.Replace ("\\", "\\\\").Replace ("'", "\\'").Replace ("\"", "\\\"")
				.Replace ("\r", "\\r").Replace ("\n", "\\n").Replace ("\u2028", "\\u2028").Replace ("\u2029", "\\u2029")
				.Replace ("<", "\\x3C").Replace (">", "\\x3E") + "'";
		}

		/// <summary>
		/// Removes trailing null arguments so the JavaScript function can use its defaults. For
		/// example, "f(1, null, null);" becomes "f(1);".
		/// </summary>
		public static string StripTrailingNullParameters (string functionCall)
		{
			string endString = "";
			if (functionCall.EndsWith (")"))
			{
				endString = ")";
				functionCall = functionCall.Substring (0, functionCall.Length - endString.Length);
			}
			else
			{
				if (functionCall.EndsWith (");"))
				{
					endString = ");";
					functionCall = functionCall.Substring (0, functionCall.Length - endString.Length);
				}
			}
			// Only the exact ", null" spacing is stripped. A lone "f(null)" or ",null" is left
			// unchanged.
			int trailingStringSize = ", null".Length;
			while (functionCall.EndsWith (", null"))
				functionCall = functionCall.Substring (0, functionCall.Length - trailingStringSize);
			return functionCall + endString;
		}
	}
}
