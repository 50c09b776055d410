/*
 * Supplies licenses to components through the .NET LicenseProvider mechanism. At runtime it uses
 * the key saved in the license context. Otherwise it asks LicenseHelper for a key and saves any
 * result back into the context for later runtime use.
 */
using System;
using System.Text;
using System.ComponentModel;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// the license provider class
	internal sealed class SalesorderExtraValues : LicenseProvider  {
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
			QuickBooksInterop.EmbeddedLicense l1 = null;
			if (context == null) return null;

			if (context.UsageMode == LicenseUsageMode.Runtime) {
				string text = null;     
				try {
					text = context.GetSavedLicenseKey(type, null);
				} catch (System.Security.SecurityException) {}        
				if ((text != null)) {
					// The key gets a trailing NUL character and is converted to bytes with the
					// system default encoding before it is wrapped.
					l1 = new QuickBooksInterop.EmbeddedLicense(Encoding.Default.GetBytes(text + (char) 0));
					Salesorder p2 = (Salesorder) instance;
  					p2.RuntimeLicense = text;	
				}
				if (l1 != null) {
					return l1;
				}
			}
      
			if (l1 == null) {
				string text = null;
				int num = 0;   
				try {
					text = QuickBooksInterop.LicenseHelper.GetLicenseKey(63, type, ref num);				
				} catch (Exception) {}
	 			if ((text != null)) {
					context.SetSavedLicenseKey(type, text);
				}
			}
			return new QuickBooksInterop.EmbeddedLicense(null);
		}

	}
}
