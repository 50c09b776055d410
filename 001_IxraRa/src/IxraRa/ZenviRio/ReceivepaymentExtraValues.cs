/*
 * Resolves the component's license: at runtime a saved key becomes the license and is stored on
 * the Receivepayment instance; failing that, a helper-produced key is saved to the context.
 */
using System;
using System.ComponentModel;
namespace IxraRa.ZenviRio
{
	/// <exclude/>
	internal sealed class ReceivepaymentExtraValues : LicenseProvider
	{

			/// <exclude/>
			public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
			{
				QuickBooksInterop.EmbeddedLicense license = null;
				if (context == null) return null;

				if (context.UsageMode == LicenseUsageMode.Runtime)
				{
					string key = null;
					try {key = context.GetSavedLicenseKey(type, null);} catch (System.Security.SecurityException) {}
					if (key != null)
					{
						// Key bytes are null-terminated in the system's default encoding.
						license = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key + '\0'));
						Receivepayment c = (Receivepayment)instance;
						c.RuntimeLicense = key;
					}
					if (license != null) return license;
				}

				if (license == null)
				{
					string key = null; int itype = 0;
					try {key = QuickBooksInterop.LicenseHelper.D(64, type, ref itype);} catch {}
					if (key != null) context.SetSavedLicenseKey (type, key);
				}

				// Reached without a runtime key, so the license is empty but never null.
				return new QuickBooksInterop.EmbeddedLicense(null);
			}

	}
}
