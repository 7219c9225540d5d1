using System.Web;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using System.Security.Cryptography;
using System.ComponentModel;

namespace Omnipotent
{   
	/// <summary>
	/// OPLicense is returned by the OPLicenseProvider and holds the license state - used to validate license at runtime
	/// </summary>
	public class OPLicense : System.ComponentModel.License
	{
		private string _licenseKey;
		
      /// <summary>
      /// Standard constructor which sets the key
      /// </summary>
      /// <param name="key">Key is either "Trial" or "Full"</param>
		public OPLicense(string key)
		{
			_licenseKey = key;
		}

      /// <summary>
      /// Gets the license key
      /// </summary>
		public override string LicenseKey
		{
			get
			{
				return _licenseKey;
			}
		}

      /// <summary>
      /// Cleanup function
      /// </summary>
		public override void Dispose()
		{
			_licenseKey = null;
		}
	}
}
