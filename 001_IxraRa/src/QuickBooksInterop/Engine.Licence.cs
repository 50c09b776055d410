// Licence checks of the components. No runtime key or licence is installed with this build and
// none is made: every check refuses, and the components' public operations stop there.
using System;
using System.Collections;
using System.ComponentModel;

namespace QuickBooksInterop
{
	internal enum DialogButtons { OK, OKCancel }
	internal enum DialogAnswer { OK, Cancel }

	internal static class LicenseHelper
	{
		public static bool NuGetCore = false;
		private const string Refusal = "No valid runtime license or installed license was found for this component.";

		private static Exception Refuse(Type type) { return new LicenseException(type, null, Refusal); }

		/// <summary>Checks a runtime key against the component; without a valid one it refuses.</summary>
		public static void ValidateRuntimeLicense(int product, Type type, string runtimeKey) { throw Refuse(type); }
		public static void CheckRuntimeKey(int product, Type type, string runtimeKey) { ValidateRuntimeLicense(product, type, runtimeKey); }
		public static void CheckRuntimeLicense(int product, Type type, string runtimeKey) { ValidateRuntimeLicense(product, type, runtimeKey); }
		public static void ValidateRuntimeKey(int product, Type type, string runtimeKey) { ValidateRuntimeLicense(product, type, runtimeKey); }
		public static void VerifyRuntimeLicense(int product, Type type, string runtimeKey) { ValidateRuntimeLicense(product, type, runtimeKey); }
		public static void q(int product, Type type, string runtimeKey) { ValidateRuntimeLicense(product, type, runtimeKey); }

		/// <summary>A runtime key derived from an installed licence: there is none, so null.</summary>
		public static string GetRuntimeLicense(int product, Type type, ref int code) { code = 2; return null; }
		public static string D(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string GetRuntimeKey(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string DeriveRuntimeKey(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string GenerateRuntimeKey(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string DeployLicense(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string GetLicenseKey(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }
		public static string ResolveLicenseKey(int product, Type type, ref int code) { return GetRuntimeLicense(product, type, ref code); }

		public static string GetLicenseInfo(int product, Type type, string runtimeKey, string extra) { return Refusal; }
		public static string Y(int product, Type type, string runtimeKey, string extra) { return GetLicenseInfo(product, type, runtimeKey, extra); }
		public static string EnumerateLicenses(int product, Type type, string runtimeKey, string extra) { return GetLicenseInfo(product, type, runtimeKey, extra); }

		/// <summary>Verifies the installed licence; there is none, so it refuses.</summary>
		public static void Verify(int product, string key, ref int code, ref string serial, bool quiet) { code = 2; serial = null; throw Refuse(null); }
		public static DialogAnswer ShowMessage(string text, string caption, DialogButtons buttons) { Console.Error.WriteLine(caption + ": " + text); return DialogAnswer.Cancel; }

		/// <summary>FIPS-compliant algorithms were asked for; nothing here uses other ones.</summary>
		public static void EnableFips(string runtimeKey) { }
		public static void ApplyFipsMode(string runtimeKey) { }
		public static void ApplyFipsSetting(string runtimeKey) { }
		public static void CheckFipsLicense(string runtimeKey) { }
		public static void EnableFipsMode(string runtimeKey) { }
		public static void PrepareFipsMode(string runtimeKey) { }
		public static void SetFIPSMode(string runtimeKey) { }
		public static void SetFipsMode(string runtimeKey) { }
		public static void UseFipsCompliantApi(string runtimeKey) { }
		public static void ValidateFipsLicense(string runtimeKey) { }
		public static void V(string runtimeKey) { }
	}

	/// <summary>A licence holding the key it was made from (none when null).</summary>
	internal sealed class EmbeddedLicense : License
	{
		private string key;
		public EmbeddedLicense(byte[] keyBytes) { key = keyBytes == null ? null : System.Text.Encoding.Default.GetString(keyBytes).TrimEnd('\0'); }
		public override string LicenseKey { get { return key; } }
		public override void Dispose() { }
	}

	/// <summary>A runtime licence context with no saved keys.</summary>
	internal sealed class RuntimeLicenseContext : LicenseContext
	{
		public override LicenseUsageMode UsageMode { get { return LicenseUsageMode.Runtime; } }
		public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly) { return null; }
	}

	/// <summary>An identifier of this machine, shown with licence messages.</summary>
	internal static class NodeIdentity
	{
		public static string GetNodeId()
		{
			uint h = 2166136261;
			foreach (char c in Environment.MachineName.ToUpperInvariant()) h = (h ^ c) * 16777619;
			return h.ToString("X8");
		}
		public static string y() { return GetNodeId(); }
	}

	/// <summary>Turns an encoded certificate into text in the component's charset.</summary>
	internal static class CertificateTextDecoder
	{
		public static string Decode(byte[] data, string charset)
		{
			if (data == null) return null;
			System.Text.Encoding enc;
			try { enc = string.IsNullOrEmpty(charset) ? System.Text.Encoding.Default : System.Text.Encoding.GetEncoding(charset); }
			catch (ArgumentException) { enc = System.Text.Encoding.Default; }
			return enc.GetString(data);
		}
		public static string C(byte[] data, string charset) { return Decode(data, charset); }
		public static string BytesToString(byte[] data, string charset) { return Decode(data, charset); }
	}

	/// <summary>Enumerates an engine list, wrapping each item for the public side.</summary>
	internal sealed class WrappingEnumerator : IEnumerator
	{
		private IEnumerator inner;
		private ObjectWrapper wrap;
		public WrappingEnumerator(IEnumerator inner, ObjectWrapper wrap) { this.inner = inner; this.wrap = wrap; }
		public object Current { get { object o = inner.Current; return o == null ? null : wrap(o); } }
		public bool MoveNext() { return inner.MoveNext(); }
		public void Reset() { inner.Reset(); }
	}
}
