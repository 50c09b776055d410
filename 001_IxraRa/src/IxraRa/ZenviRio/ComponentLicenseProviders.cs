// Licence providers of the Estimate, Purchaseorder, Adjustinventory and Cccredit components, in
// the same form as the others: a saved runtime key is handed to the component, otherwise the
// licence helper is asked for one (it has none to give).
using System;
using System.ComponentModel;
using System.Text;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	internal sealed class EstimateExtraValues : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			if (context == null) return null;
			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string savedKey = null;
				try { savedKey = context.GetSavedLicenseKey(type, null); } catch (System.Security.SecurityException) { }
				if (savedKey != null) {
					((Estimate)instance).RuntimeLicense = savedKey;
					return new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\0"));
				}
			}
			string key = null;
			int j = 0;
			try { key = LicenseHelper.GetRuntimeLicense(62, type, ref j); } catch (Exception) { }
			if (key != null) context.SetSavedLicenseKey(type, key);
			return new EmbeddedLicense(null);
		}
	}
	internal sealed class PurchaseorderExtraValues : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			if (context == null) return null;
			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string savedKey = null;
				try { savedKey = context.GetSavedLicenseKey(type, null); } catch (System.Security.SecurityException) { }
				if (savedKey != null) {
					((Purchaseorder)instance).RuntimeLicense = savedKey;
					return new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\0"));
				}
			}
			string key = null;
			int j = 0;
			try { key = LicenseHelper.GetRuntimeLicense(39, type, ref j); } catch (Exception) { }
			if (key != null) context.SetSavedLicenseKey(type, key);
			return new EmbeddedLicense(null);
		}
	}
	internal sealed class AdjustinventoryExtraValues : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			if (context == null) return null;
			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string savedKey = null;
				try { savedKey = context.GetSavedLicenseKey(type, null); } catch (System.Security.SecurityException) { }
				if (savedKey != null) {
					((Adjustinventory)instance).RuntimeLicense = savedKey;
					return new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\0"));
				}
			}
			string key = null;
			int j = 0;
			try { key = LicenseHelper.GetRuntimeLicense(94, type, ref j); } catch (Exception) { }
			if (key != null) context.SetSavedLicenseKey(type, key);
			return new EmbeddedLicense(null);
		}
	}
	internal sealed class CccreditExtraValues : LicenseProvider {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			if (context == null) return null;
			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string savedKey = null;
				try { savedKey = context.GetSavedLicenseKey(type, null); } catch (System.Security.SecurityException) { }
				if (savedKey != null) {
					((Cccredit)instance).RuntimeLicense = savedKey;
					return new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\0"));
				}
			}
			string key = null;
			int j = 0;
			try { key = LicenseHelper.GetRuntimeLicense(34, type, ref j); } catch (Exception) { }
			if (key != null) context.SetSavedLicenseKey(type, key);
			return new EmbeddedLicense(null);
		}
	}
}
