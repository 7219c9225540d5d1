/*
 * Installer run by the setup engine for the Omnipotent controls. Install reads the control name,
 * install type and flags from the install context parameters and maps the control to a row of
 * serial numbers. It then writes the licence type, serial number, decoded data and optionally the
 * assembly path under a per-control key in HKEY_LOCAL_MACHINE. For a 30-day trial it also stores
 * DES-encrypted start and end times in a per-control value under a CLSID key in HKEY_CLASSES_ROOT,
 * but only when that value is not already there. Licence values replaced during Install are saved
 * into the state dictionary, and Uninstall writes them back or deletes them, removing the key when
 * nothing was restored.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.Text;
using System.Security;
using System.Security.Permissions;
using System.Security.Cryptography;
using System.IO;
using Microsoft.Win32;
using System.Runtime.CompilerServices;

namespace Omnipotent
{
    /// <summary>
    /// The attribute makes installer tools and setup custom actions pick up this class.
    /// </summary>
    [RunInstaller(true)]
    public class OPInstaller : System.Configuration.Install.Installer
    {
		/// <summary>
		/// Created in the constructor; EncryptData and DecryptData build their transforms from it
		/// with the fixed key and iv, so a stored trial value only round-trips while both use the
		/// same pair.
		/// </summary>
		private DESCryptoServiceProvider DES;
		/// <summary>
		/// UTF-16 encoding that turns strings into bytes before encryption and back into strings
		/// after decryption.
		/// </summary>
		private UnicodeEncoding ByteConverter = new UnicodeEncoding();

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		/// <summary>
		/// Raw bytes of the base-64 Data parameter, set at the start of Install and Uninstall and
		/// stored as the binary licence Data value.
		/// </summary>
		private byte[] m_Data;
		/// <summary>
		/// Serial number chosen from SPKeys during Install and written as text under "Serial No".
		/// </summary>
		private int SerialNo;
		private static readonly byte[] EDemoCount = Convert.FromBase64String("vUhk2xKOm+sO4hTSHAwcR8XCp+RwJ4sqPhLNQs/6jEfShVg7Kv+qzJGQiOHlBGQgWozboAY4itdvPprHCXl5PcSMOs8u805Es6mgkwYgXlM=");
		/// <summary>
		/// DES needs a 64-bit key and a 64-bit IV, so each of these must decode to exactly 8 bytes.
		/// </summary>
		private static readonly byte[] key = Convert.FromBase64String("S0VZX0tFWSE=");
		private static readonly byte[] iv = Convert.FromBase64String("437kWTK2+cQ=");
		/// <summary>
		/// Indexed by the control number from the first switch in Install; column 0 holds the trial
		/// serial and column 1 the production serial, e.g. OPRichComboBox (2) on a trial gets
		/// 1771924768.
		/// </summary>
		private int[,] SPKeys = {{1843447659, 699386609}, {2036242240, 406211672}, {1771924768, 187934297},
			                     {1608543536, 437911769}, {1137133408, 350435787}, {1217202572, 789687619}, {1020506654, 1004567637}};

        /// <summary>
        /// The DES provider is created before designer setup so the crypto helpers work from the
        /// first Install call.
        /// </summary>
        public OPInstaller() : base()
        {
			// This call is required by the Designer.
			DES = new DESCryptoServiceProvider();
			InitializeComponent();
        }

		/// <summary>
		/// Reads the decrypted bytes through a CryptoStream into a buffer sized to the ciphertext,
		/// which is never shorter than the plaintext once padding is removed, then decodes that
		/// buffer as UTF-16.
		/// </summary>
		private string DecryptData(byte[] toDecrypt)
		{
			ICryptoTransform decrypt = DES.CreateDecryptor(key, iv);
			MemoryStream msDecrypt = new MemoryStream(toDecrypt);
			CryptoStream csDecrypt = new CryptoStream(msDecrypt, decrypt, CryptoStreamMode.Read);
			byte[] fromEncrypt = new byte[toDecrypt.Length];
			csDecrypt.Read(fromEncrypt, 0, fromEncrypt.Length);
            return ByteConverter.GetString(fromEncrypt);
		}

		/// <summary>
		/// FlushFinalBlock writes the last padded block before the memory stream is read; e.g. a
		/// 10-character string gives 20 UTF-16 bytes, padded to 24 bytes of ciphertext.
		/// </summary>
		private byte[] EncryptData(string toEncrypt)
		{
			ICryptoTransform encrypt = DES.CreateEncryptor(key, iv);
			MemoryStream mse = new MemoryStream();
			CryptoStream cse = new CryptoStream(mse, encrypt, CryptoStreamMode.Write);
			byte[] ClearBytes = ByteConverter.GetBytes(toEncrypt);
			cse.Write(ClearBytes, 0, ClearBytes.Length);
			cse.FlushFinalBlock();
			return mse.ToArray();
		}

        /// <summary>
        /// An unknown ControlType throws InstallException before the registry is touched; when
        /// InstallControl is not "1", only Data is decoded and the base Install runs.
        /// </summary>
        public override void Install(System.Collections.IDictionary stateSaver)
        {
			string inst = Context.Parameters["ControlType"];
			int inst_type = 0;
			// Matching is exact and case-sensitive; the resulting number picks the SPKeys row.
			switch(inst)
			{
				case "OPColorPicker": inst_type = 0; break;
				case "OPPlainComboBox": inst_type = 1; break;
				case "OPRichComboBox": inst_type = 2; break;
				case "OPRichDropDown": inst_type = 3; break;
				case "OPFontPicker": inst_type = 4; break;
				case "OPSizePicker": inst_type = 5; break;
				case "OPStylePicker": inst_type = 6; break;
				case "OPDatePicker": inst_type = 7; break;
				case "OPTimePicker": inst_type = 8; break;
				case "OPNumericPicker": inst_type = 9; break;
				default: throw new InstallException("Unrecognised control");
			}

			// Convert Base 64 data to a byte array
			m_Data = Convert.FromBase64String(Context.Parameters["Data"]);

			//Check for install or uninstall
			if (Context.Parameters["InstallControl"] == "1")
			{
				//Write registry entries for installed version
                string CompSubKey = "SOFTWARE\\Omnipotent\\" + inst + "\\License";
				// Any InstallType other than exactly "Trial 30Day" counts as production, which
				// switches to column 1 and the Prod\License key.
				if (Context.Parameters["InstallType"] == "Trial 30Day")
				{
                    //Get serial no
                    SerialNo = SPKeys[inst_type, 0];

					// Check for setting the demo counter
					string k;
					// Picks the value name for this control's trial record; the default branch
					// cannot be reached because the first switch already rejected unknown names.
					switch(inst)
					{
						case "OPColorPicker": k = "vU"; break;
						case "OPPlainComboBox": k = "hk"; break;
						case "OPRichComboBox": k = "2x"; break;
						case "OPRichDropDown": k = "KO"; break;
						case "OPFontPicker": k = "sO"; break;
						case "OPStylePicker": k = "4h"; break;
						case "OPSizePicker": k = "TS"; break;
						case "OPDatePicker": k = "HA"; break;
						case "OPTimePicker": k = "wc"; break;
						case "OPNumericPicker": k = "R8"; break;
						default: k = "XC"; break;
					}
					// Use a different value name for each control
				    string ddl_ClassName = "{D97A1A38-E07E-4584-AA0C-3502E93C9998}";

                    // RegRead returns null for a missing value and for any read error, and either
                    // case starts a fresh period. An existing value is kept, so a repeat install
                    // keeps the original dates.
                    byte[] encrypt_data = (byte[]) RegRead("CLSID\\" + ddl_ClassName, "ClassesRoot", k);
					if (encrypt_data == null)
					{
		                // The plain text is "start|end|", with the end 30 days after the start,
		                // both formatted in the current culture.
		                string s = DateTime.UtcNow.ToString() + @"|" + DateTime.UtcNow.AddDays(30).ToString() + @"|";
						encrypt_data = EncryptData(s);
						RegWrite(@"CLSID\" + ddl_ClassName, "ClassesRoot", encrypt_data, k);
					}
					else
					{
						Context.LogMessage("Trial Version already installed");
					}
				}
				else
				{
					//Get serial no
					SerialNo = SPKeys[inst_type, 1];
					CompSubKey = "SOFTWARE\\Omnipotent\\" + inst + "\\Prod\\License";
				}

				//Write all data to Local Machine subkey
				string rkt = Context.Parameters["InstallType"];
				string db = "LocalMachine";

				// Each existing value is copied into stateSaver before it is overwritten so
				// Uninstall can restore it; values that did not exist are left out, and Uninstall
				// reads their absence as "delete".
				object PrevType = RegRead(CompSubKey, db, "Type");
				if (PrevType != null)
					stateSaver["LicenceType"] = PrevType;
				RegWrite(CompSubKey, db, rkt, "Type");

				object PrevSer = RegRead(CompSubKey, db, "Serial No");
				if (PrevSer != null)
					stateSaver["SerialNo"] = PrevSer;
				RegWrite(CompSubKey, db, SerialNo.ToString(), "Serial No");

				object PrevData = RegRead(CompSubKey, db, "Data");
				if (PrevData != null)
					stateSaver["Data"] = PrevData;
				// Stored as a binary value because m_Data is a byte array.
				RegWrite(CompSubKey, db, m_Data, "Data");

				if (Context.Parameters["InstallToolbox"] == "1")
				{
					object PrevDll = RegRead(CompSubKey, db, "Assembly");
					if (PrevDll != null)
						stateSaver["Assembly"] = PrevDll;

					// TargetDir is joined without a separator, so it must already end in a
					// backslash.
					string toolbox_dir = Context.Parameters["TargetDir"] + @"Omnipotent Software\bin\1100";
					RegWrite(CompSubKey, db, toolbox_dir + @"\" + Context.Parameters["TargetDll"], "Assembly");

					//Add assembly folder entry for .NET and remove the other version's entry
					CompSubKey = "SOFTWARE\\Microsoft\\.NETFramework\\AssemblyFolders\\Omnipotent1100";
					// An empty value name sets the key's default value to the folder path.
					RegWrite(CompSubKey, db, toolbox_dir, "");
					CompSubKey = "SOFTWARE\\Microsoft\\.NETFramework\\AssemblyFolders\\Omnipotent1001";
					// The three-argument RegWrite with null deletes the whole key; DeleteSubKey
					// throws if the key is missing or has subkeys, and RegWrite turns that into a
					// false result that is ignored here.
					RegWrite(CompSubKey, db, null);

					// Remove the old unversioned registry entry
					CompSubKey = "SOFTWARE\\Microsoft\\.NETFramework\\AssemblyFolders\\Omnipotent";
					RegWrite(CompSubKey, db, null);
				}
			}

			// Called last so the base installer adds its own state to the same stateSaver.
			base.Install(stateSaver);
        }

        /// <summary>
        /// The key is chosen from the same InstallType parameter as in Install, so both runs must
        /// receive the same value. The trial record under the CLSID key is not touched here.
        /// </summary>
        public override void Uninstall(IDictionary savedState)
        {
            base.Uninstall(savedState);

			string inst = Context.Parameters["ControlType"];

			//Convert Base 64 data to a byte array.
			m_Data = Convert.FromBase64String(Context.Parameters["Data"]);

			string CompSubKey;
			if (Context.Parameters["InstallType"] == "Trial 30Day")
				CompSubKey = @"SOFTWARE\Omnipotent\" + inst + @"\License";
			else
				CompSubKey = @"SOFTWARE\Omnipotent\" + inst + @"\Prod\License";

			string wr = "LocalMachine";
			// Stays true only when no backup value was restored, in which case the whole licence
			// key is deleted.
			bool _empty = true;

			//Write the backups or remove if no backup
			if (savedState["LicenceType"] != null)
			{
				RegWrite(CompSubKey, wr, savedState["LicenceType"], "Type");
				_empty = false;
			}
			else
				RegWrite(CompSubKey, wr, "Type");

			if (savedState["SerialNo"] != null)
			{
				RegWrite(CompSubKey, wr, savedState["SerialNo"], "Serial No");
				_empty = false;
			}
			else
				RegWrite(CompSubKey, wr, "Serial No");

			if (savedState["Data"] != null)
			{
				RegWrite(CompSubKey, wr, savedState["Data"], "Data");
				_empty = false;
			}
			else
				RegWrite(CompSubKey, wr, "Data");

			if (savedState["Assembly"] != null)
			{
				RegWrite(CompSubKey, wr, savedState["Assembly"], "Assembly");
				_empty = false;
			}
			else
				RegWrite(CompSubKey, wr, "Assembly");

			//Delete tree?
			if (_empty)
				RegWrite(CompSubKey, wr, null);
		}

        /// <summary>
        /// Disposes the designer container only on an explicit Dispose, then lets the base
        /// installer release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

		#region Component Designer generated code

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

		#endregion

		#region Registry manipulation
		/// <summary>
		/// Opens the key read-only in the hive named by database and returns the value. It returns
		/// null for an unknown hive name, a missing key or value, or any exception. The Assert lets
		/// the read proceed under code access security when callers lack registry permission.
		/// </summary>
		private object RegRead(string key, string database, string item)
		{
			RegistryKey reg = null;
			try
			{
				RegistryPermission perm = new RegistryPermission(RegistryPermissionAccess.Read, key);
				perm.Assert();
				
				switch(database)
				{
					case "LocalMachine":
						reg = Registry.LocalMachine.OpenSubKey(key, false);
						break;
					case "ClassesRoot":
						reg = Registry.ClassesRoot.OpenSubKey(key, false);
						break;
					case "CurrentUser":
						reg = Registry.CurrentUser.OpenSubKey(key, false);
						break;
					case "Users":
						reg = Registry.Users.OpenSubKey(key, false);
						break;
					case "CurrentConfig":
						reg = Registry.CurrentConfig.OpenSubKey(key, false);
						break;
				}
				
				if (reg != null)
				{
					object val = reg.GetValue(item);
					reg.Close();
					return val;
				}
				else
					return null;
			}
			catch {return null;}
		}

		/// <summary>
		/// Creates the key if needed and sets the value, with the registry type inferred from the
		/// object (a string, an int or a byte array). Returns false for an unknown hive name or any
		/// exception.
		/// </summary>
		private bool RegWrite(string key, string database, object val, string item)
		{
			RegistryKey reg = null;
			try
			{
				RegistryPermission perm = new RegistryPermission(RegistryPermissionAccess.Read | 
					RegistryPermissionAccess.Create | RegistryPermissionAccess.Write, key);
				perm.Assert();
				switch(database)
				{
					case "LocalMachine":
						reg = Registry.LocalMachine.CreateSubKey(key);
						break;
					case "ClassesRoot":
						reg = Registry.ClassesRoot.CreateSubKey(key);
						break;
					case "CurrentUser":
						reg = Registry.CurrentUser.CreateSubKey(key);
						break;
					case "Users":
						reg = Registry.Users.CreateSubKey(key);
						break;
					case "CurrentConfig":
						reg = Registry.CurrentConfig.CreateSubKey(key);
						break;
				}

				if (reg != null)
				{
					reg.SetValue(item, val);
					reg.Close();
					return true;
				}
				else
					return false;
			}		
			catch {return false;}
		}

		// Delete subtree function, or delete value if it != null;
		private bool RegWrite(string key, string database, object it)
		{
			// A null third argument means delete the whole key; otherwise it must be a string
			// naming the value to delete.
			string item = "";
			if (it != null)
				item = (string) it;

			RegistryKey reg = null;
			try
			{
				RegistryPermission perm = new RegistryPermission(RegistryPermissionAccess.Read | 
					RegistryPermissionAccess.Create | RegistryPermissionAccess.Write, key);
				perm.Assert();
				switch(database)
				{
					case "LocalMachine":
						if (it == null)
							Registry.LocalMachine.DeleteSubKey(key);
						else
						{
							// CreateSubKey is used instead of OpenSubKey, so deleting a value from
							// a missing key first creates that key empty.
							reg = Registry.LocalMachine.CreateSubKey(key);
							if (reg != null)
							{
								reg.DeleteValue(item, false);
								reg.Close();
							}
						}
						break;
					case "ClassesRoot":
						if (it == null)
							Registry.ClassesRoot.DeleteSubKey(key);
						else
						{
							reg = Registry.ClassesRoot.CreateSubKey(key);
							if (reg != null)
							{
								reg.DeleteValue(item, false);
								reg.Close();
							}
						}
						break;
					case "CurrentUser":
						if (it == null)
							Registry.CurrentUser.DeleteSubKey(key);
						else
						{
							reg = Registry.CurrentUser.CreateSubKey(key);
							if (reg != null)
							{
								reg.DeleteValue(item, false);
								reg.Close();
							}
						}
						break;
					case "Users":
						if (it == null)
							Registry.Users.DeleteSubKey(key);
						else
						{
							reg = Registry.Users.CreateSubKey(key);
							if (reg != null)
							{
								reg.DeleteValue(item, false);
								reg.Close();
							}
						}
						break;
					case "CurrentConfig":
						if (it == null)
							Registry.CurrentConfig.DeleteSubKey(key);
						else
						{
							reg = Registry.CurrentConfig.CreateSubKey(key);
							if (reg != null)
							{
								reg.DeleteValue(item, false);
								reg.Close();
							}
						}
						break;
				}
				
				// Returns true even when the hive name matched no case and nothing was done.
				return true;
			}		
			catch {return false;}
		}

		#endregion

		/// <summary>
		/// Hashes the UTF-16 bytes of the string and reads the 16-byte digest back as UTF-16,
		/// giving an 8-character string.
		/// </summary>
		private string md5(string clear)
		{
			UnicodeEncoding ByteConverter = new UnicodeEncoding();
			byte[] toEncypt = ByteConverter.GetBytes(clear);
			MD5 md5 = new MD5CryptoServiceProvider();
			byte[] md5hash = md5.ComputeHash(toEncypt);
			return ByteConverter.GetString(md5hash);
		}
	}
}
