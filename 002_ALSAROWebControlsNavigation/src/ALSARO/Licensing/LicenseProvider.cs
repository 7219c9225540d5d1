using System;
using System.ComponentModel;
using System.Web;

namespace ALSARO.Licensing
{
	/// <summary>
	/// Grants a license at design time always, and at runtime only when the application state holds
	/// the expected key string.
	/// </summary>
	public class LicenseProvider : System.ComponentModel.LicenseProvider
	{
		private const string strAppKey = "This edition of ASP.NET Menu is licensed for the beldaVan Portal Framework only.";

		public override System.ComponentModel.License GetLicense(LicenseContext context, Type type, object instance,  bool allowExceptions)
		{
			// is the target control used in a designer?
			// then always validate a license, returning a valid,
			// but unsupported license
			if(context.UsageMode == LicenseUsageMode.Designtime)
			{
				return new License(this, "The App");
			}

			// validate key in the Application container
			string applicationKey = null;
			// Outside a request there is no HttpContext, so the key stays null and no license is
			// granted.
			HttpContext ctx = HttpContext.Current;
			// If in HTTP context, check for licensekey in Application collection
			if (ctx != null)
				applicationKey = (string)ctx.Application["ASPnetMenuLicenseKey"];

			// This is an exact, case-sensitive string comparison. A null or missing key fails.
			if (strAppKey == applicationKey)
			{
				return new License(this, "The App");
			}

			// no valid key at all, no license
			return null;
		}

	}

	public class License : System.ComponentModel.License
	{
		private LicenseProvider owner;
		private string key;

		public License(LicenseProvider owner, string key)
		{
			this.owner = owner;
			this.key = key;
		}

		public override string LicenseKey
		{
			get
			{
				return this.key;
			}
		}

		public override void Dispose()
		{

		}
	}
}
