/*
 * Licenses the Billpayment component through the .NET licensing framework. At run time a saved key
 * is wrapped in an EmbeddedLicense and copied to the component; otherwise LicenseHelper supplies a
 * key that is saved into the context.
 */
namespace IxraRa.ZenviRio {
  using System;
  using System.ComponentModel;
  using QuickBooksInterop;

  internal sealed class BillpaymentExtraValues : LicenseProvider
  {
    public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
    {
      License license = null;

      if (context == null) return null;
      if (context.UsageMode == LicenseUsageMode.Runtime) {
        string licenseKey = null;

        try {
          licenseKey = context.GetSavedLicenseKey(type, null);
        }
        catch (System.Security.SecurityException) {}
        if (licenseKey != null) {
          // A null character is appended to the key before it is encoded with the system default
          // encoding.
          license = new EmbeddedLicense((System.Text.Encoding.Default.GetBytes(licenseKey + '\0')));
          // The cast throws if the licensed instance is not a Billpayment.
          Billpayment component = (Billpayment)instance;
          component.RuntimeLicense = licenseKey;
        }
        if (license != null) return license;
      }
      if (license == null) {
        string key = null;
        int num = 0;
        try { key = LicenseHelper.D(51, type, ref num); } catch (Exception) {}
        if (key != null) context.SetSavedLicenseKey(type, key);
      }
      // Reached at design time or when no saved key exists; the license returned here carries no
      // key data.
      return new EmbeddedLicense(null);
    }
  }
}
