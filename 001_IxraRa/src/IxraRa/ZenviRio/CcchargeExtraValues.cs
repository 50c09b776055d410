/*
 * Grants component licenses: a runtime key saved in the license context is wrapped and copied onto
 * the Cccharge instance; failing that, a key is produced and saved into the context.
 */
using System;
using System.ComponentModel;
using System.Text;
using QuickBooksInterop;
namespace IxraRa.ZenviRio {
internal sealed class CcchargeExtraValues : LicenseProvider{
public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
License license = null;
if (context == null) return null;
if (context.UsageMode == LicenseUsageMode.Runtime) {
string runtimeKey = null;
// Security exceptions are swallowed, leaving runtimeKey null so the fallback below runs.
try {
runtimeKey = context.GetSavedLicenseKey(type, null);
}catch (System.Security.SecurityException) {}
if (runtimeKey != null) {
// Key bytes carry a trailing NUL terminator.
license = new EmbeddedLicense(Encoding.Default.GetBytes(runtimeKey + "\0"));
Cccharge c = ((Cccharge) instance);
c.RuntimeLicense = runtimeKey;
}
if (license != null) return license;
}
if (license == null) {
string lic = null;
int value = 0;
try {
lic = LicenseHelper.D(33, type, ref value);
}catch (Exception) {}
if (lic != null) context.SetSavedLicenseKey(type, lic);
}
return new EmbeddedLicense(null);
}
} // end internal class CcchargeExtraValues.
} // end namespace
