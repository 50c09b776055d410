/*
 * Supplies licenses for a Creditmemo component through the .NET LicenseProvider model. At runtime,
 * a key saved in the licensing context is made NUL-terminated, wrapped in an EmbeddedLicense and
 * also stored on the Creditmemo instance. Otherwise a key is requested from LicenseHelper, saved
 * back into the context if found, and an EmbeddedLicense built from null is returned.
 */
using System;
using System.Security;
using System.ComponentModel;
using System.Text;

namespace IxraRa.ZenviRio
{
  #region CreditmemoExtraValues
  sealed class CreditmemoExtraValues : LicenseProvider
  {
    public override License GetLicense(LicenseContext context, Type type, Object instance, bool allowExceptions)
    {
      QuickBooksInterop.EmbeddedLicense license = null;
      
      if (context == null) return null;

      if(context.UsageMode == LicenseUsageMode.Runtime)
      {
        string licenseKey = null;
        // A SecurityException here leaves the key null, so control falls through to the helper
        // path.
        try { licenseKey = context.GetSavedLicenseKey(type, null); }
        catch (SecurityException) { /* do nothing */ }

        if (licenseKey != null)
        {
          license = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(licenseKey + "\0"));
          // The cast throws if the instance is not a Creditmemo.
          Creditmemo c = (Creditmemo)instance;
          c.RuntimeLicense = licenseKey;
        }
        if (license != null) return license;
      }
      /*** No runtime license, so need to create one ****/
        
      if(license == null)
      {
        string licenseKey = null;
        int tempInt = 0;
        try { licenseKey = QuickBooksInterop.LicenseHelper.GetLicenseKey(35, type, ref tempInt); }
        catch (Exception) { /* do nothing */ }
        if (licenseKey != null) context.SetSavedLicenseKey(type, licenseKey);
      }
      return new QuickBooksInterop.EmbeddedLicense(null);
    }
  }
  #endregion

}
