/*
 * Supplies licenses for the Statementcharge component through the .NET LicenseProvider mechanism.
 * At runtime, a saved key becomes the returned license and is copied onto the instance. Otherwise
 * a key is looked up, saved into the context, and an empty license is returned.
 */
using System;
using System.ComponentModel;
using System.Security;
using System.Security.Permissions;

namespace IxraRa.ZenviRio
{
	#region StatementchargeExtraValues

	internal sealed class StatementchargeExtraValues: LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			QuickBooksInterop.EmbeddedLicense lic = null;

			if (context == null)
				return null;

			if (context.UsageMode == LicenseUsageMode.Runtime)
			{
				string key = null;

				try
				{
					// A SecurityException here is swallowed, leaving key null so control falls
					// through to the lookup below.
					key = context.GetSavedLicenseKey(type, null);
				}
				catch (SecurityException) {}

				if (key != null)
				{
					// The key is encoded with a trailing null terminator.
					lic = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key + '\0'));

					// The cast requires the instance to be a Statementcharge.
					Statementcharge cInstance = (Statementcharge)instance;

					cInstance.RuntimeLicense = key;
				}

				if (lic != null)
					return lic;
			}

			if (lic == null)
			{
				string key2 = null;

				int lc = 0;

				try
				{
					key2 = QuickBooksInterop.LicenseHelper.GetLicenseKey(12, type, ref lc);
				}
				catch (Exception) {}

				if (key2 != null)
					context.SetSavedLicenseKey(type, key2);
			}

			// Reached whether or not the lookup found a key, so this path never returns null.
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
	}

	#endregion
}
