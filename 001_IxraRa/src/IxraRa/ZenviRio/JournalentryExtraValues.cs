namespace IxraRa.ZenviRio {
	using System;
	using System.ComponentModel;
	using System.Web;
	using QuickBooksInterop;

	internal sealed class JournalentryExtraValues
		: LicenseProvider
	{

		// The License demand occurs at runtime and at designtime
		public override License GetLicense(LicenseContext context, System.Type type, object instance, bool allowExceptions)
		{
			EmbeddedLicense lic = null;

			// A null context yields no license, which LicenseManager treats as a failed
			// validation.
			if (context == null) return null;

			// during runtime usage we try to obtain the saved license key
			if (context.UsageMode == LicenseUsageMode.Runtime)
			{
				string key = null;
				try
				{
					key = context.GetSavedLicenseKey(type, null);
				}
				catch (System.Security.SecurityException)
				{
				}
				if (key != null)
				{
					// The saved key is stored NUL-terminated in the default ANSI encoding.
					lic = new EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key + "\0"));
					// The cast assumes the instance is a Journalentry; any other instance throws
					// InvalidCastException.
					var ctrl = (Journalentry)instance;
					ctrl.RuntimeLicense = key;
				}
				if (lic != null) return lic;
			}

			// if design time or no runtime key application is used
			if (lic == null)
			{
				string key = null;
				int prodId = 0;
				try
				{
					// When no saved key exists, one is derived from the development license and
					// saved for later runtime use.
					key = LicenseHelper.GetRuntimeKey(73, type, ref prodId);
				}
				catch (Exception)
				{
				}
				// save runtime key
				if (key != null) context.SetSavedLicenseKey(type, key);
			}
			// no special license object. We use the default
			return new EmbeddedLicense(null);
		}
	}
}
