/*
 * Supplies component licenses: at runtime it uses a key saved in the license context, and
 * otherwise it asks a helper for a key and saves it.
 */
using System;
using System.ComponentModel;
using System.Security;
using System.Text;

namespace IxraRa.ZenviRio {
	internal sealed class VendorExtraValues : System.ComponentModel.LicenseProvider {
		
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			QuickBooksInterop.EmbeddedLicense license = null;

			if (context == null) return null;

			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string key = null;
				try {
					key = context.GetSavedLicenseKey(type, null);
				} catch (SecurityException) { }
				if (key != null) {
					// The key is encoded with Encoding.Default plus a trailing NUL, and it is also
					// stored on the Vendor instance.
					license = new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(key + "\0"));
					Vendor temp = (Vendor) instance;
					temp.RuntimeLicense = key;
				}
				if (license != null) return license;
			}
			
			if (license == null) {
				string key = null;
				int expired = 0;
				try{
					key = QuickBooksInterop.LicenseHelper.D(40, type, ref expired);
				}catch (Exception){}
				// A later runtime call reads this saved key back.
				if (key != null) context.SetSavedLicenseKey(type, key);
			}
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
	}
}
