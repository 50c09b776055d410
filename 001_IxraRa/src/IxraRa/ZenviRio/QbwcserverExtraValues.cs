/*
 * Provides licenses for Qbwcserver components through the .NET licensing framework. At runtime it
 * reuses a saved license key and copies it onto the instance. If no saved key is found, or outside
 * runtime mode, it asks a helper for a key and saves it in the context.
 */
using System;
using System.ComponentModel;
using System.Security.Permissions;
using System.Text;

namespace IxraRa.ZenviRio {
  internal sealed class QbwcserverExtraValues : LicenseProvider {
    public override global::System.ComponentModel.License GetLicense(global::System.ComponentModel.LicenseContext context, global::System.Type type, object instance, bool allowExceptions) {
      QuickBooksInterop.EmbeddedLicense L = null;
      if (context == null)
        return null;
      if (context.UsageMode == LicenseUsageMode.Runtime) {
        String R = null;
        try {
          // A SecurityException leaves R null, so control falls through to the helper lookup.
          R = context.GetSavedLicenseKey(type, null);
        }
        catch (System.Security.SecurityException) {
        }
        if (R != null) {
          L = (QuickBooksInterop.EmbeddedLicense)(new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(R + "\0")));
          // The instance must be a Qbwcserver, or this cast throws.
          IxraRa.ZenviRio.Qbwcserver l = (IxraRa.ZenviRio.Qbwcserver)instance;
          l.RuntimeLicense = R;
        }
        if (L != null)
          return L;

      }
      if (L == null) {
        String S = null;
        int i = 0;
        try {
          S = QuickBooksInterop.LicenseHelper.D(95, type, ref i);
        }
        catch (System.Exception) {
        }
        if (S != null)
          context.SetSavedLicenseKey(type, S);

      }
      // Reached whenever no saved runtime key produced a license.
      return new QuickBooksInterop.EmbeddedLicense(null);
    }
  }
}
