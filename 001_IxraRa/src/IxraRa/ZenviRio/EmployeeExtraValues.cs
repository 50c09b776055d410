using System;
using System.Web;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace IxraRa.ZenviRio
{
	#if !(UNICODE)
	using System.Text;
	#endif

	
	#pragma warning disable 1591
	

	sealed class EmployeeExtraValues : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			QuickBooksInterop.EmbeddedLicense result = null;
			#region runtimelicensecontext
			if ((object)context == null) return result;
			if (context.UsageMode == LicenseUsageMode.Runtime)
			{
				string key = null;
				try
				{
					key = context.GetSavedLicenseKey(type, (System.Reflection.Assembly)null);
				}
				catch (System.Security.SecurityException)
				{
					;
				}
				if ((object)key != null)
				{
					result = new QuickBooksInterop.EmbeddedLicense(System.Text.Encoding.Default.GetBytes(key
					+ "\0"));
					Employee c = (Employee)instance;
 					c.RuntimeLicense = key;
				}
				if (result != null) return result;
			}
			#endregion
			if (result == null)
			{
				string text = null;
				int status = 0;
				try
				{
					text = QuickBooksInterop.LicenseHelper.D(37, type, ref status);
				}
				catch (Exception)
				{
					;
				}
				if ((object)text != null) context.SetSavedLicenseKey(type, text);
			}
			return new QuickBooksInterop.EmbeddedLicense(null);
		}
	}


}
