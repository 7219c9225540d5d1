using System;
using System.Web;
using System.IO;
using System.Text;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Security.Cryptography;
using System.ComponentModel;
using Microsoft.Win32;
using System.Security.Permissions;

namespace Omnipotent
{    
	/// <summary>
	/// OPLicenseProvider checks the license key for the Omnipotent software and live Date Ranges if specified
	/// </summary>
	public class OPLicenseProvider : LicenseProvider
	{	   
      /// <summary>
      /// Modulus of the RSA public key used to verify license data
      /// </summary>
      private byte[] dKey;

      /// <summary>
      /// Exponent of the RSA public key used to verify license data
      /// </summary>
      private byte[] gKey;

      /// <summary>
      /// Returns the license key for the type of control, typically the omnipotent.key file in the root directory of the project.
      /// </summary>
      /// <param name="type">Type of control to be validated</param>
      /// <param name="OPEKey">Path for omnipotent key if not found in the registry</param>
      /// <returns>Returns a combination of Control Name, "Trial" or "Full" and Serial No into e formatted byte array</returns>
      private byte[] GetOPEKey(System.Type type, string OPEKey)
		{
			//get data from registry

			string LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\Prod\\License";
			byte[] VValue = (byte[]) OPUtil.GetValue(LicenseKey,"LocalMachine","Data",OPEKey);
			
			if (VValue == null)
			{
				LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\License";
				VValue = (byte[]) OPUtil.GetValue(LicenseKey,"LocalMachine","Data",OPEKey);
			}
			
			return VValue;
		}
	
		private string GetOPEType(System.Type type, string OPEKey)
		{
			//get data from registry

			string LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\Prod\\License";
			string VValue = (string) OPUtil.GetValue(LicenseKey,"LocalMachine","Type",OPEKey);
			
			if (VValue == null)
			{
				LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\License";
				VValue = (string) OPUtil.GetValue(LicenseKey,"LocalMachine","Type",OPEKey);
			}

			return VValue;
		}

		private string GetOPESerialNo(System.Type type, string OPEKey)
		{
			//get data from registry

			string LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\Prod\\License";
			string VValue = (string) OPUtil.GetValue(LicenseKey,"LocalMachine","Serial No",OPEKey);

			if (VValue == null)
			{
				LicenseKey = "SOFTWARE\\Omnipotent\\" + type.Name + "\\License";
				VValue = (string) OPUtil.GetValue(LicenseKey,"LocalMachine","Serial No",OPEKey);
			}

			return VValue;
		}

      /// <summary>
      /// Check to see if the key matches the type and whether it is Trial or Full
      /// </summary>
      /// <param name="key">Key to be validated - Format = "(Type) (Trial|Full) (Serial No)"</param>
      /// <param name="type">Type  that the key is for</param>
      /// <returns>True - if the key corresponds to the type and is formatted correctly</returns>
		private bool IsProperKey(string key, System.Type type)
		{                                                              
			//split and check that key validation matches control type being tested
			string[] tsplit = key.Split(' ');
			
			//check if the type name is correct
			if (tsplit[0] != type.Name)
				return false;


         //Key is either trial or full
         if (tsplit[1] != "Trial" && tsplit[1] != "Full")
            return false;

         return true;
 		}
      
      /// <summary>
      /// Check to see if type needs date checked
      /// </summary>
      /// <param name="key">Key to be checked</param>
      /// <returns>True - if control needs to be date checked</returns>
      private bool IsTrialKey(string key)
		{
         //split the key into its parts
			string[] tsplit = key.Split(' ');
			
			//check if the license is a trial
			if (tsplit[1] == "Trial")                        
            return true;

			return false;
      }
      
      /// <summary>
      /// Returns the start and end date for the current control from the registry
      /// </summary>
      /// <param name="type">Control type</param>
      /// <param name="OPEKey">Registry path</param>
      /// <returns>Live daterange otherwise an exception is raised</returns>
      private string GetOPEStartEndDateRange(System.Type type, string OPEKey)
      {  
         //Guid is unique to omnipotent
         string OPGuid = "{D97A1A38-E07E-4584-AA0C-3502E93C9998}";         
         
         //use type lookup to jump to required subcategory or use XC (unknown control) subcategory
			string valueName = null;
			switch (type.Name)
            		{
				case "OPColorPicker":
					valueName = "vU";
					break;
				case "OPPlainComboBox":
					valueName = "hk";
					break;
				case "OPRichComboCox":
					valueName = "2x";
					break;
				case "OPRichDropDown":
					valueName = "KO";
					break;
				case "OPFontPicker":
					valueName = "sO";
					break;
				case "OPStylePicker":
					valueName = "4h";
					break;
				case "OPSizePicker":
					valueName = "TS";
					break;
				case "OPDatePicker":
					valueName = "HA";
					break;
				case "OPTimePicker":
					valueName = "wc";
					break;
				case "OPNumericPicker":
					valueName = "R8";
					break;
				default:
					valueName = "XC";									
					break;
            		}

         //load keys and data from registry
			string LicenseKey = "CLSID\\" + OPGuid;
         byte[] fullLicenseKey = (byte[]) OPUtil.GetValue(LicenseKey,"ClassesRoot",valueName,OPEKey);         

			return (Decrypt(fullLicenseKey));
      }

		private DateTime GetOPEStartDate(string init)
		{
			string[] split = init.Split('|');
			return DateTime.Parse(split[0]);
		}

		private DateTime GetOPEEndDate(string init)
		{
			string[] split = init.Split('|');
			return DateTime.Parse(split[1]);
		}

      /// <summary>
      /// Returns the details of the legitimate control otherwise create an invalid license and return it
      /// </summary>
      /// <param name="context">Generic LicenseContext property</param>
      /// <param name="type">Type of control to be validated</param>                  
      /// <param name="instance">Object that needs to be instanced after this method</param>
      /// <param name="allowExceptions">Allow exceptions to be raised</param>
      /// <returns>Returns a valid or invalid license to be used within the instance</returns>
		public override System.ComponentModel.License GetLicense(LicenseContext context, System.Type type, object instance, bool allowExceptions)
		{			
			//oplicense to be assigned and returned
			OPLicense lic = null;
         
			//public key used to verify the license signature
         dKey = (Convert.FromBase64String("wMgEHnH/gXDW24JY2QQacdNfbjoDylfw6eHRArIkTpNJ0U3PqGoITOuaI00uriTx"));
         gKey = (Convert.FromBase64String("AQAB"));

         WebControl wb = (WebControl) instance;
		 string oppath = "";
		 try {
			oppath = wb.Page.MapPath(OPUtil.GetRoot(type.Name)+type.Name+".lic");
		 }
		 catch {}
		 //get details from registry/omnipotent.key
		 string lType = GetOPEType(type, oppath);
		 string lSerialNo = GetOPESerialNo(type, oppath);
		    
		 //create full license key string
		 string key;
		 byte[] fullLicenseKey;
         
         if (lType == null || lSerialNo == null)
         {
            throw new LicenseException (type, instance, type.Name + " License Verification Failed");
         }
         
		 //Key Format
		 //(TYPE) (Trial|Full) (serial no;)
		 key = type.Name + " " + lType + " " + lSerialNo;

		 fullLicenseKey = GetOPEKey(type, oppath);

		 if (IsTrialKey(key))
		 {
			string ValidRange = GetOPEStartEndDateRange(type, oppath);	            
            if (DateTime.UtcNow < GetOPEStartDate(ValidRange) || DateTime.UtcNow > GetOPEEndDate(ValidRange))
            {
               lic = new OPLicense("Expired");
               return lic;            	
            }
         }         
         else
         {
            if (!RSAVerifySignature(key,fullLicenseKey))
            {
               throw new LicenseException (type, instance, type.Name + " License Verification Failed");
            }
         }                  
		 		 
		 string[] keysplit = key.Split(' ');
		 lic = new OPLicense(keysplit[1]);

		 return lic;
      }
      
      /// <summary>
      /// Obtains the csp/key container containing the Omnipotent.dll public key
      /// </summary>
      /// <param name="ProviderType">Key size in bits, -1 uses the default constructor</param>
      /// <returns>Returns the RSA provider</returns>
      private RSACryptoServiceProvider GetProvider(int ProviderType)
      {
         // Set up the Full Container
         CspParameters cspp = new CspParameters();
         cspp.KeyContainerName = "{1EDC77D2-6558-4f75-B414-68CCC166276C}"; //generate unique with guidgen
         cspp.Flags = CspProviderFlags.UseMachineKeyStore;

         RSACryptoServiceProvider RSAProvider;         
         // If there is an error, create a new private key container
         try
         {                     
            // Create a new RSACryptoServiceProvider class 
            if (ProviderType == -1)
            {
               RSAProvider = new RSACryptoServiceProvider(cspp);
            }
            else
            {
               RSAProvider = new RSACryptoServiceProvider(ProviderType, cspp);
            }
         }
         catch (CryptographicException)
         {
            //Try using the default provider           
            cspp.KeyContainerName = "";

            // Create a new RSACryptoServiceProvider class 
            if (ProviderType == -1)
            {
               RSAProvider = new RSACryptoServiceProvider(cspp);
            }
            else
            {
               RSAProvider = new RSACryptoServiceProvider(ProviderType, cspp);
            }
         }
         
         RSAProvider.PersistKeyInCsp = false;

         return RSAProvider;
      }

      /// <summary>
      /// Verifies the data by the above signature
      /// </summary>
      /// <param name="Data">Decrypted data</param>
      /// <param name="Signature">The RSA signature</param>
      /// <returns>True - correct signature exists for data</returns>
      private bool RSAVerifySignature(string Data, byte[] Signature)
      {
         UnicodeEncoding ByteConverter = new UnicodeEncoding();       
         byte[] yourdata = ByteConverter.GetBytes(Data);         

         // Create a new RSACryptoServiceProvider class and a RSAParameters class
         RSACryptoServiceProvider RSA = GetProvider(384); 
         
         RSAParameters RSAKeyInfo = new RSAParameters();         

         // Set these values from the public key
         RSAKeyInfo.Modulus = dKey;
         RSAKeyInfo.Exponent = gKey;

         // Import key parameters into RSA provider
         RSA.ImportParameters(RSAKeyInfo);

         // Verify the signature with the hash.
         return(RSA.VerifyData(yourdata, "SHA1", Signature));
      }
      
      /// <summary>
      /// Uses DES to decrypt the stream
      /// </summary>
      /// <param name="inStream">EncryptedStream</param>
      /// <returns>Returns the decrypted string</returns>
      private string Decrypt(byte[] inStream)
      {
         UnicodeEncoding ByteConverter = new UnicodeEncoding();  
         //Create a new instance of the DES class 
         DESCryptoServiceProvider tdes = new DESCryptoServiceProvider();

         //Create a new MemoryStream with which to use the CryptoStream:                 
         ICryptoTransform ct = tdes.CreateDecryptor(key,Key);         
         MemoryStream ms = new MemoryStream(inStream);
         CryptoStream encStream = new CryptoStream(ms, ct, CryptoStreamMode.Read);


         byte[] TResult = new byte[inStream.Length];
         //decrypt the message hopefully
         encStream.Read(TResult, 0, TResult.Length);        
         
         string strResult = ByteConverter.GetString(TResult);

         return strResult;
      }

      /// <summary>
      /// Hash the string using MD5
      /// </summary>
      /// <param name="strString">Data to be hashed</param>
      /// <returns>Returns the hashed string</returns>
      private string MD5Hash(string strString)
      {
         UnicodeEncoding ByteConverter = new UnicodeEncoding();  
         byte[] RawString = ByteConverter.GetBytes(strString);

         MD5 md5 = new MD5CryptoServiceProvider();
         byte[] Result = md5.ComputeHash(RawString);

         string HexResult = ByteConverter.GetString(Result);

         return HexResult;
      }

      /// <summary>
      /// Key used for des decryption
      /// </summary>
      private byte[] key = (Convert.FromBase64String("UExBQ0VIT0w="));

      /// <summary>
      /// Initialisation vector used for des decryption
      /// </summary>
      private byte[] Key = (Convert.FromBase64String("SVYtSEVSRSE="));
	}
}
