/*
 * Acts as a .NET LicenseProvider: at runtime it builds a license from the key saved in the license
 * context and hands that key to the Check instance. When no saved key is found, or outside
 * runtime, it asks LicenseHelper for a key, saves it in the context, and returns a license made
 * from null bytes. The only null result is for a null context.
 */
using System;
using System.ComponentModel;
using System.Security.Permissions;
using System.Text;
using QuickBooksInterop;

namespace IxraRa.ZenviRio 
{
    internal  sealed class CheckExtraValues : System.ComponentModel.LicenseProvider
    {
        public override System.ComponentModel.License GetLicense(System.ComponentModel.LicenseContext context, Type type, object instance, bool allowExceptions) 
        {

            QuickBooksInterop.EmbeddedLicense license =  null;            
            if (context == null)
                return null;
            if (context.UsageMode == LicenseUsageMode.Runtime) 
            {
                string licenseKey = null;
                try 
                {
                    // A SecurityException here is ignored, so a denied read falls through to the
                    // LicenseHelper path.
                    licenseKey = context.GetSavedLicenseKey(type, null);
                }
                catch (System.Security.SecurityException) 
                {
                                         
                }
                if (licenseKey != null) 
                {
                    // The key gets a trailing zero character before it is encoded with the system
                    // default code page.
                    license =  new QuickBooksInterop.EmbeddedLicense( Encoding.Default.GetBytes(licenseKey + '\x0'));
                    // The cast throws InvalidCastException if instance is not a Check.
                    Check ctl = (Check)instance;              
                    ctl.RuntimeLicense = licenseKey;
                }

                if (license != null)
                    return license;                
            }
            if (license == null) 
            {
                string licsSt = null;
                int tp=0;     
                
                try {                      
                        // Any exception is ignored, and nothing is saved unless a non-null key
                        // comes back.
                        licsSt = QuickBooksInterop.LicenseHelper.D(32, type, ref tp);
                                    
                } catch (Exception) {
                }
                if (licsSt != null) 
                    context.SetSavedLicenseKey(type, licsSt);
            }

            return new QuickBooksInterop.EmbeddedLicense(null);
        }
    }
}
