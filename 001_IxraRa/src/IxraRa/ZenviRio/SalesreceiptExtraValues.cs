/*
 * Supplies licenses for the Salesreceipt component. At runtime it reads the key saved in the
 * license context and also stores it on the component's RuntimeLicense. Otherwise, or when no key
 * is saved, it asks LicenseHelper for a key and saves that into the context.
 */
using System;
using System.ComponentModel;
using QuickBooksInterop;
namespace IxraRa.ZenviRio {
  sealed class SalesreceiptExtraValues : LicenseProvider {
    public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
      License l = ((License)(null));
      if (context == null) return ((License)(null));
      if (context.UsageMode == LicenseUsageMode.Runtime) {
        string rt = ((string)(null));
        try {
          rt = (((string)(context.GetSavedLicenseKey(type, null))));}
        catch (System.Security.SecurityException) {}
        if (rt != null) {
          l = new EmbeddedLicense(System.Text.Encoding.Default.GetBytes(rt + "\0"));
          // The instance must be a Salesreceipt, or this cast throws.
          Salesreceipt c = (Salesreceipt)instance;
          c.RuntimeLicense = rt;
        }
        if (l != null) return l;
      }
      if (l == null) {
        string u = null;
        int o = 0;
        try {
          u = ((string)(QuickBooksInterop.LicenseHelper.GetLicenseKey( 42, type, ref o)));} catch (Exception) {}
        if (u != null) context.SetSavedLicenseKey(type, u);
      }
      return new EmbeddedLicense(null);
    }
  }
}
