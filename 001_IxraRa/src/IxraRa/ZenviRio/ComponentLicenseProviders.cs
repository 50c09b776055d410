// Licence providers of the Estimate, Purchaseorder, Adjustinventory and Cccredit components, in
// the same form as the others: a saved runtime key is handed to the component, otherwise the
// licence helper is asked for one (it has none to give).
using System;
using System.ComponentModel;
using System.Text;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// The provider itself; each component's provider names its product number and how the saved
	// key reaches the component's RuntimeLicense.
	internal abstract class SavedKeyLicenseProvider : LicenseProvider {
		private readonly int product;
		private readonly Action<object, string> setRuntimeLicense;
		protected SavedKeyLicenseProvider(int product, Action<object, string> setRuntimeLicense) {
			this.product = product;
			this.setRuntimeLicense = setRuntimeLicense;
		}
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			if (context == null) return null;
			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string savedKey = null;
				try { savedKey = context.GetSavedLicenseKey(type, null); } catch (System.Security.SecurityException) { }
				if (savedKey != null) {
					setRuntimeLicense(instance, savedKey);
					return new EmbeddedLicense(Encoding.Default.GetBytes(savedKey + "\0"));
				}
			}
			string key = null;
			int j = 0;
			try { key = LicenseHelper.GetRuntimeLicense(product, type, ref j); } catch (Exception) { }
			if (key != null) context.SetSavedLicenseKey(type, key);
			return new EmbeddedLicense(null);
		}
	}
	internal sealed class EstimateExtraValues : SavedKeyLicenseProvider {
		public EstimateExtraValues() : base(62, (instance, key) => ((Estimate)instance).RuntimeLicense = key) { }
	}
	internal sealed class PurchaseorderExtraValues : SavedKeyLicenseProvider {
		public PurchaseorderExtraValues() : base(39, (instance, key) => ((Purchaseorder)instance).RuntimeLicense = key) { }
	}
	internal sealed class AdjustinventoryExtraValues : SavedKeyLicenseProvider {
		public AdjustinventoryExtraValues() : base(94, (instance, key) => ((Adjustinventory)instance).RuntimeLicense = key) { }
	}
	internal sealed class CccreditExtraValues : SavedKeyLicenseProvider {
		public CccreditExtraValues() : base(34, (instance, key) => ((Cccredit)instance).RuntimeLicense = key) { }
	}
}
