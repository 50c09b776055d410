/*
 * Provides licenses for Bill components. At runtime, a key saved in the license context becomes
 * the returned license and is copied to the Bill instance. Otherwise, a key is looked up through
 * LicenseHelper, saved into the context, and a keyless license is returned.
 */
namespace IxraRa.ZenviRio{
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Security;
using System.Text;







//**** Bill LicenseProvider class

sealed internal class BillExtraValues: LicenseProvider{
  public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions){
    QuickBooksInterop.EmbeddedLicense licenseObj = null;
    if (context == null)
      return null;

    // Finds the license in the license context.
    if (context.UsageMode == LicenseUsageMode.Runtime) {
      String licenseKey = null;

      try {
        // If this throws a SecurityException, the key stays null and the lookup below runs
        // instead.
        licenseKey = context.GetSavedLicenseKey(type, null);
      }
      catch (System.Security.SecurityException){    }

      if (licenseKey != null) {
        // The key is encoded with the system default code page and gets a trailing NUL.
        licenseObj = new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(licenseKey + "\0"));

        // Requires instance to be a Bill; the cast throws for any other type.
        Bill _instance = (Bill) instance;
        _instance.RuntimeLicense = licenseKey;
      }

      if (licenseObj != null)
        return licenseObj;
   }

    if (licenseObj == null) {
      String lkey = null;
      int errCode = 0;

      try {
        lkey = QuickBooksInterop.LicenseHelper.GetLicenseKey(72, type, ref errCode);
      }
      catch(System.Exception){    }

      if (lkey != null)
        context.SetSavedLicenseKey(type, lkey);
    }

    // This keyless license is returned even when a key was just saved.
    return new QuickBooksInterop.EmbeddedLicense(null);
  }

    }
}
