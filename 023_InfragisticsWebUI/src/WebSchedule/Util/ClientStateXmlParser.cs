namespace Infragistics.WebUI.WebSchedule.Util
{
	using System;
	using System.Reflection;
	using System.Xml;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.ComponentModel;
	using System.Resources;
	using Infragistics.WebUI.Shared;
	/// <summary>
	/// Parses the XML that comes from the client and passes it to the object
	/// specified in the call to ProcessXmlData.
	/// </summary>
	public class ClientStateXmlParser
	{
		/// <summary>
		/// Uses Reflection to extract values from control state XML and apply it to 
		/// a .Net Control Object
		/// </summary>
		/// <param name="control">The control or object the XML was linked to.</param>
		/// <param name="node">The XML node child of the control/object.</param>
		/// <param name="currentObj">The current object being deserialized.</param>
		public static void ProcessXmlData (WebControl control, XmlNode node, Object currentObj)
		{
			ProcessXmlData(control, node, currentObj, false);
		}
		/// <summary>
		/// Uses Reflection to extract values from control state XML and apply it to 
		/// a .Net Control Object
		/// </summary>
		/// <param name="control">The control or object the XML was linked to.</param>
		/// <param name="node">The XML node child of the control/object.</param>
		/// <param name="currentObj">The current object being deserialized.</param>
		/// <param name="ignoreCase">Flags whether the property should be matched based on case of the string.</param>
		public static void ProcessXmlData (WebControl control, XmlNode node, Object currentObj, bool ignoreCase)
		{
			if ( node == null || currentObj == null )
				return;
			
			Object val = null;

			if ( currentObj is Array )
			{
				Array arr = (Array)currentObj;
				foreach ( XmlNode child in node.ChildNodes )
				{	
					if ( child != null && child.Attributes != null && child.Attributes["Index"] != null && child.Attributes["Value"] != null )
					{
						int arrayIndex = Convert.ToInt32( child.Attributes["Index"].Value );
						val = HttpUtility.UrlDecode( child.Attributes["Value"].Value );

						TypeConverter conv = TypeDescriptor.GetConverter( arr.GetType().GetElementType() ); 
						if ( conv != null && conv.CanConvertFrom( typeof(String) ) )
						{
							val = conv.ConvertFromString((String)val);
							
						}
						arr.SetValue(val, arrayIndex);
					}
				}
			}
			else 
			{
				foreach ( XmlAttribute att in node.Attributes )
				{
					PropertyDescriptor propDesc = TypeDescriptor.GetProperties( currentObj ).Find( att.Name, ignoreCase);
				
					if ( propDesc != null && propDesc.IsBrowsable )
					{
						val = HttpUtility.UrlDecode( att.Value );
						
						if ( propDesc.Converter.CanConvertFrom( typeof( String ) ) || propDesc.PropertyType == typeof(Object) ) 
						{
							if ( propDesc.PropertyType != typeof(Object) )
								val = propDesc.Converter.ConvertFromString((String)val);

							LinkedEventAttribute linkEvent = propDesc.Attributes[typeof(Infragistics.WebUI.WebSchedule.Util.LinkedEventAttribute)] as LinkedEventAttribute;
							if (linkEvent != null )
							{
								MethodInfo method = control.GetType().GetMethod(linkEvent.EventName);
								bool skipSetValue = (bool)method.Invoke(control,new object[] { val });
								if ( !skipSetValue )
									propDesc.SetValue( currentObj, val );

							}else
							{
								propDesc.SetValue( currentObj, val );
							}
						}
					}
				}
				
				foreach ( XmlNode config in node.ChildNodes )
				{
					PropertyDescriptor propDesc = TypeDescriptor.GetProperties( currentObj ).Find( config.Name, ignoreCase );
					if ( propDesc != null && propDesc.IsBrowsable )
					{
						ProcessXmlData ( control, config, propDesc.GetValue( currentObj ), ignoreCase );
					}
				}
			}
		}  
	}

	[AttributeUsage( AttributeTargets.Property, AllowMultiple = true, 
		Inherited = false) ]
	internal sealed class LinkedEventAttribute : Attribute 
	{
		internal string eventName;
		internal LinkedEventAttribute(string eventName)
		{
			this.eventName = eventName;
		}
		internal string EventName
		{
			get
			{
				return this.eventName;
			}
		}

	}
}
