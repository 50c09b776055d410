/*
 * Supplies licenses for Account. At runtime, a key saved in the context is wrapped as an
 * EmbeddedLicense and copied into Account.RuntimeLicense. Otherwise a key is derived and saved
 * into the context, and a license without data is returned. A null context yields null.
 */
using System;
using System.ComponentModel;
using QuickBooksInterop;


namespace IxraRa.ZenviRio {
	#pragma warning disable 1591
	sealed class AccountExtraValues : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			EmbeddedLicense license = null;
			if (context != null) {
				if (context.UsageMode == LicenseUsageMode.Runtime) {
					string savedKey = null;
					try {
						savedKey = context.GetSavedLicenseKey(type, null);
					}
					catch (System.Security.SecurityException)
					{
					}
					if (savedKey != null)
					{
						license = new EmbeddedLicense(System.Text.Encoding.Default.GetBytes(savedKey + "\0"));
						// instance is cast to Account, so this provider serves only that type.
						Account account = (Account)instance;
						account.RuntimeLicense = savedKey;
					}
					if (license != null) {
						return license;
					}
				}
				if (license == null) {
					string key = null;
					int j = 0;
					try {
						key = LicenseHelper.GetRuntimeLicense(74, type, ref j);
					}
					catch (Exception) {
					}
					if (key != null) context.SetSavedLicenseKey(type, key);
				}
				return new EmbeddedLicense(null);
			}
			return null;
		}
	}
	#pragma warning restore 1591
}
