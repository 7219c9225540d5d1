using System;
using System.Xml;
using Microsoft.Win32;
using System.Security.Permissions;

namespace Omnipotent
{
	/// <summary>
	/// OPUtil has static utility methods that are used throughout the Omnipotent.dll
	/// </summary>
	public class OPUtil
	{	
      /// <summary>
      /// Obtains a value from a public registry key or an XmlDocument file
      /// </summary> 
      /// <param name="Key">Relative path to the key eg "SOFTWARE\Microsoft\Omnipotent\sdf"</param>
      /// <param name="KeyType">Type of key eg "HKLM"</param>
      /// <param name="Value">Value required eg "Type"</param>
      /// <param name="DefaultXmlFile">Xml file to look in for value (if registry keys don't exist)</param>
      /// <returns>Returns the value object</returns>
		internal static object GetValue(string Key, string KeyType, string Value, string DefaultXmlFile) 
		{           
			RegistryKey rk = null;

			try
			{
               XmlDocument xl = new XmlDocument();               
               if (System.IO.File.Exists(DefaultXmlFile))
               {
                  xl.Load(DefaultXmlFile);
                  string x = xl[Key.Replace("\\","_")][Value.Replace(" ","_")].InnerText;      
                  if (xl[Key.Replace("\\","_")][Value.Replace(" ","_")].GetAttribute("Type") == "barray")
                  {
                     byte[] reval = Convert.FromBase64String(x);
                     return reval;
                  }
                  else
                  {
                     return x;
                  }
               }

				switch (KeyType)
				{
					case "LocalMachine":
                     string strKey = @"HKEY_LOCAL_MACHINE\" + Key;
                     RegistryPermission rp = new RegistryPermission(RegistryPermissionAccess.Read, strKey);
                     rp.Assert();  
						
						rk = Registry.LocalMachine.OpenSubKey(Key);
						break;
					case "ClassesRoot":
						strKey = @"HKEY_CLASSES_ROOT\" + Key;
                  rp = new RegistryPermission(RegistryPermissionAccess.Read, strKey);
                  rp.Assert();						
						
						rk = Registry.ClassesRoot.OpenSubKey(Key);
						break;
					case "CurrentUser":
						strKey = @"HKEY_CURRENT_USER\" + Key;
                  rp = new RegistryPermission(RegistryPermissionAccess.Read, strKey);
                  rp.Assert();  
						
						rk = Registry.CurrentUser.OpenSubKey(Key);
						break;
					case "Users":
						strKey = @"HKEY_USERS\" + Key;
               rp = new RegistryPermission(RegistryPermissionAccess.Read, strKey);
               rp.Assert();  
						
						rk = Registry.Users.OpenSubKey(Key);
						break;
					case "CurrentConfig":
						strKey = @"HKEY_CURRENT_CONFIG\" + Key;
               rp = new RegistryPermission(RegistryPermissionAccess.Read, strKey);
               rp.Assert();  
						
						rk = Registry.CurrentConfig.OpenSubKey(Key);
						break;
				}

            object VValue = rk.GetValue(Value);
            rk.Close();
            return VValue;
			}
			catch (Exception)
			{
				return null;
			}
		}

      /// <summary>
      /// Gets the root directory for the omnipotent controls
      /// </summary>
      /// <param name="item">Omnipotent control name</param>
      /// <returns>Retuns the string containing the default control root eg "/OPControls/"</returns>
		public static string GetRoot(string item)
		{
			//check for root path in private registry, return default path if not found			
			string LicenseKey = "SOFTWARE\\Omnipotent\\"+item+"\\Root";

         string VValue = (string) GetValue(LicenseKey,"LocalMachine","","root.xml");
			if (VValue != null)
				return VValue;

			//return default value as a last resort
			return "/OPControls/";
		}
	}
}
