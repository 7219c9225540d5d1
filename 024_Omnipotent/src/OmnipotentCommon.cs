/*
 * Holds shared pieces of the Omnipotent controls: three static Hashtables on an internal class,
 * the public enums that configure the pickers, and the item-added delegate.
 */
namespace Omnipotent
{
	using System.Collections;

	internal class OmniCommons 
	{
		internal static Hashtable GlobalClientScripts;
		internal static Hashtable ClientContentProviders;
		internal static Hashtable ClientContentProcessors;
	}

	public enum OPColorType
	{
		BackColor,
		ForeColor,
		FillColor,
		LineColor,
		Custom,
		ColorPicker
	}
	public enum OPDisplayStyle
	{
		WYSIWYG,
		Plain,
		Mixed
	}
	public enum OPDropBehaviour
	{
		Automatic,
		Manual,
		Never
	}
	public enum OPDropDirection
	{
		Down,
		Up
	}
	public enum OPEditBehaviour
	{
		Freeform, 
		LimitToList, 
		None,
		/// <summary>
		/// Default is an alias of Freeform (both 0), not a fourth value, so it prints as Freeform.
		/// </summary>
		Default = Freeform
	}
	public enum OPFontSource
	{
		AutoClient, 
		AutoServer, 
		WebSafe, 
		List
	}
	public delegate void OPItemAddedEventHandler(object sender, OPItemAddedEventArgs e);
	public enum OPSizeSource
	{
		Standard,
		List
	}

}
