/*
 * Issues licenses for the Deposit control. At runtime, a saved key is turned into an
 * EmbeddedLicense holding its bytes plus a trailing zero, and it is copied to the control's
 * RuntimeLicense. Otherwise, a key from LicenseHelper.D is saved to the context and an
 * EmbeddedLicense with no data is returned. A null context yields null.
 */
using System;
using System.ComponentModel;
using System.Security;
using QuickBooksInterop;

namespace IxraRa.ZenviRio
{
	internal sealed class DepositExtraValues : System.ComponentModel.LicenseProvider
	{
		internal static byte[] LicenseData;
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			EmbeddedLicense license=null;
			if (context != null) {
				if (context.UsageMode == LicenseUsageMode.Runtime) {
					String key = null;
					try {
						key = context.GetSavedLicenseKey(type, null);
					} catch (SecurityException) {}
					if (key != null) {
						license = new EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key+"\u0000"));
						Deposit ctl = (Deposit)instance;
						ctl.RuntimeLicense = key;
					}
					if (license != null) return license;
				}
				if (license == null) {
					String key = null;
					int extra=0;
					try {
						key = LicenseHelper.D(90, type, ref extra);
					} catch (System.Exception) {}
					if (key != null) context.SetSavedLicenseKey(type, key);
				}
				return new EmbeddedLicense(null);
			}
			return null;
		}
	}
}
