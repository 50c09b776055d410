/*
 * Holds fifteen connection settings in fields shared by every method, and exposes them by name
 * through the PropertyManager overrides: bulk and single resets, the list of names, name
 * recognition, typed reads and writes, display-name lookup and export into an AttributeTable. Most
 * methods are a chain of StringHelper.Compare tests with one branch per setting, and the first
 * branch that matches returns. Reset and the name list use spaced names such as "Country Code",
 * recognition and display lookup also accept the compact form "CountryCode", and reads and writes
 * compare against lowercase compact keys such as "countrycode". Adding a setting therefore means
 * adding a branch to every method, in the same alphabetical order.
 */
using System;
using System.Collections.Generic;

namespace App.Channels {
	sealed class ConnectionSettings : PropertyManager {
		/// <summary>
		/// Assigns every field its starting value in one pass. These values are written out again
		/// in ResetSetting, so a changed default has to be changed in both places.
		/// </summary>
		public override void ResetDefaults() {
			archiveMode = false;
			browsableSchemas = "";
			countryCode = "US";
			hideLineTotals = false;
			includeCustomFields = true;
			// maxRows starts at -1 and pageSize at 1000. Most string settings start empty, apart
			// from countryCode and verbosity.
			maxRows = -1;
			minorVersion = "";
			oauthClientId = "";
			oauthClientSecret = "";
			pageSize = 1000;
			pseudoColumns = "";
			sslServerCert = "";
			timeout = 60;
			useSandbox = false;
			// verbosity is stored as a string, so its default is the text "1". SetSetting stores
			// whatever Convert.ToString gives, with no numeric check.
			verbosity = "1";
		}
		/// <summary>
		/// Restores one setting to the same default ResetDefaults uses, matching the spaced display
		/// name. For example, ResetSetting("Timeout") sets timeout back to 60 and returns true. An
		/// unmatched name returns false and changes no field.
		/// </summary>
		public override bool ResetSetting(string name) {
			if (StringHelper.Compare(name, "Archive Mode") is 0) {
				archiveMode = false;
				return true;
			}
			if (StringHelper.Compare(name, "Browsable Schemas") is 0) {
				browsableSchemas = "";
				return true;
			}
			if (StringHelper.Compare(name, "Country Code") is 0) {
				countryCode = "US";
				return true;
			}
			if (StringHelper.Compare(name, "Hide Line Totals") is 0) {
				hideLineTotals = false;
				return true;
			}
			if (StringHelper.Compare(name, "Include Custom Fields") is 0) {
				includeCustomFields = true;
				return true;
			}
			if (StringHelper.Compare(name, "Max Rows") is 0) {
				maxRows = -1;
				return true;
			}
			if (StringHelper.Compare(name, "Minor Version") is 0) {
				minorVersion = "";
				return true;
			}
			if (StringHelper.Compare(name, "OAuth Client Id") is 0) {
				oauthClientId = "";
				return true;
			}
			if (StringHelper.Compare(name, "OAuth Client Secret") is 0) {
				oauthClientSecret = "";
				return true;
			}
			// This branch compares against the single word "Pagesize" rather than a spaced form,
			// matching the name given by GetSettingNames.
			if (StringHelper.Compare(name, "Pagesize") is 0) {
				pageSize = 1000;
				return true;
			}
			if (StringHelper.Compare(name, "Pseudo Columns") is 0) {
				pseudoColumns = "";
				return true;
			}
			if (StringHelper.Compare(name, "SSL Server Cert") is 0) {
				sslServerCert = "";
				return true;
			}
			if (StringHelper.Compare(name, "Timeout") is 0) {
				timeout = 60;
				return true;
			}
			if (StringHelper.Compare(name, "Use Sandbox") is 0) {
				useSandbox = false;
				return true;
			}
			if (StringHelper.Compare(name, "Verbosity") is 0) {
				verbosity = "1";
				return true;
			}
			return false;
		}
		/// <summary>
		/// Builds a new list on each call, in the same order as the other methods, so a caller can
		/// change the returned list without affecting later calls. The entries are the spaced names
		/// that ResetSetting compares against.
		/// </summary>
		public override List<string> GetSettingNames() {
			var list = new List<string>();
			list.Add("Archive Mode");
			list.Add("Browsable Schemas");
			list.Add("Country Code");
			list.Add("Hide Line Totals");
			list.Add("Include Custom Fields");
			list.Add("Max Rows");
			list.Add("Minor Version");
			list.Add("OAuth Client Id");
			list.Add("OAuth Client Secret");
			list.Add("Pagesize");
			list.Add("Pseudo Columns");
			list.Add("SSL Server Cert");
			list.Add("Timeout");
			list.Add("Use Sandbox");
			list.Add("Verbosity");
			List<string> result = list;
			return result;
		}
		/// <summary>
		/// Accepts either the compact key, as used in WriteSettings, or the spaced display name. It
		/// reads no fields and returns false for any other name.
		/// </summary>
		public override bool IsKnownSetting(string name) {
			if (StringHelper.Compare(name, "ArchiveMode") is 0 || StringHelper.Compare(name, "Archive Mode") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "BrowsableSchemas") is 0 || StringHelper.Compare(name, "Browsable Schemas") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "CountryCode") is 0 || StringHelper.Compare(name, "Country Code") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "HideLineTotals") is 0 || StringHelper.Compare(name, "Hide Line Totals") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "IncludeCustomFields") is 0 || StringHelper.Compare(name, "Include Custom Fields") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "MaxRows") is 0 || StringHelper.Compare(name, "Max Rows") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "MinorVersion") is 0 || StringHelper.Compare(name, "Minor Version") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "OAuthClientId") is 0 || StringHelper.Compare(name, "OAuth Client Id") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "OAuthClientSecret") is 0 || StringHelper.Compare(name, "OAuth Client Secret") is 0) {
				return true;
			}
			// For Pagesize, Timeout and Verbosity the compact and display forms are the same word,
			// so both sides of the test compare one string.
			if (StringHelper.Compare(name, "Pagesize") is 0 || StringHelper.Compare(name, "Pagesize") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "PseudoColumns") is 0 || StringHelper.Compare(name, "Pseudo Columns") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "SSLServerCert") is 0 || StringHelper.Compare(name, "SSL Server Cert") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "Timeout") is 0 || StringHelper.Compare(name, "Timeout") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "UseSandbox") is 0 || StringHelper.Compare(name, "Use Sandbox") is 0) {
				return true;
			}
			if (StringHelper.Compare(name, "Verbosity") is 0 || StringHelper.Compare(name, "Verbosity") is 0) {
				return true;
			}
			return false;
		}
		/// <summary>
		/// value is set to null first because an out parameter must be assigned on every path. An
		/// unmatched name therefore returns false with value null.
		/// </summary>
		public override bool TryGetSetting(string name, out object value) {
			value = null;
			// Keys here are lowercase compact names, not the spaced names used by ResetSetting, so
			// reading and resetting address the same setting by different strings.
			if (StringHelper.Compare(name, "archivemode") is 0) {
				// bool and int fields come back boxed as object, so callers must cast to bool, int
				// or string according to the setting.
				value = archiveMode;
				return true;
			}
			if (StringHelper.Compare(name, "browsableschemas") is 0) {
				value = browsableSchemas;
				return true;
			}
			if (StringHelper.Compare(name, "countrycode") is 0) {
				value = countryCode;
				return true;
			}
			if (StringHelper.Compare(name, "hidelinetotals") is 0) {
				value = hideLineTotals;
				return true;
			}
			if (StringHelper.Compare(name, "includecustomfields") is 0) {
				value = includeCustomFields;
				return true;
			}
			if (StringHelper.Compare(name, "maxrows") is 0) {
				value = maxRows;
				return true;
			}
			if (StringHelper.Compare(name, "minorversion") is 0) {
				value = minorVersion;
				return true;
			}
			if (StringHelper.Compare(name, "oauthclientid") is 0) {
				value = oauthClientId;
				return true;
			}
			if (StringHelper.Compare(name, "oauthclientsecret") is 0) {
				value = oauthClientSecret;
				return true;
			}
			if (StringHelper.Compare(name, "pagesize") is 0) {
				value = pageSize;
				return true;
			}
			if (StringHelper.Compare(name, "pseudocolumns") is 0) {
				value = pseudoColumns;
				return true;
			}
			if (StringHelper.Compare(name, "sslservercert") is 0) {
				value = sslServerCert;
				return true;
			}
			if (StringHelper.Compare(name, "timeout") is 0) {
				value = timeout;
				return true;
			}
			if (StringHelper.Compare(name, "usesandbox") is 0) {
				value = useSandbox;
				return true;
			}
			if (StringHelper.Compare(name, "verbosity") is 0) {
				value = verbosity;
				return true;
			}
			return false;
		}
		/// <summary>
		/// Converts the incoming object to the field's type with System.Convert and returns true.
		/// An unmatched name returns false and leaves every field as it was. Convert.ToString turns
		/// null into an empty string, and Convert.ToBoolean and Convert.ToInt32 turn null into
		/// false and 0.
		/// </summary>
		public override bool SetSetting(string name, object value) {
			if (StringHelper.Compare(name, "archivemode") is 0) {
				// Text other than "true" or "false", such as "yes", makes Convert.ToBoolean throw
				// FormatException, so the field keeps its previous value.
				archiveMode = Convert.ToBoolean(value);
				return true;
			}
			if (StringHelper.Compare(name, "browsableschemas") is 0) {
				browsableSchemas = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "countrycode") is 0) {
				countryCode = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "hidelinetotals") is 0) {
				hideLineTotals = Convert.ToBoolean(value);
				return true;
			}
			if (StringHelper.Compare(name, "includecustomfields") is 0) {
				includeCustomFields = Convert.ToBoolean(value);
				return true;
			}
			if (StringHelper.Compare(name, "maxrows") is 0) {
				// Text such as "abc" throws FormatException, and "5000000000" exceeds Int32 and
				// throws OverflowException. In both cases maxRows is left unchanged.
				maxRows = Convert.ToInt32(value);
				return true;
			}
			if (StringHelper.Compare(name, "minorversion") is 0) {
				minorVersion = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "oauthclientid") is 0) {
				oauthClientId = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "oauthclientsecret") is 0) {
				oauthClientSecret = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "pagesize") is 0) {
				pageSize = Convert.ToInt32(value);
				return true;
			}
			if (StringHelper.Compare(name, "pseudocolumns") is 0) {
				pseudoColumns = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "sslservercert") is 0) {
				sslServerCert = Convert.ToString(value);
				return true;
			}
			if (StringHelper.Compare(name, "timeout") is 0) {
				timeout = Convert.ToInt32(value);
				return true;
			}
			if (StringHelper.Compare(name, "usesandbox") is 0) {
				useSandbox = Convert.ToBoolean(value);
				return true;
			}
			if (StringHelper.Compare(name, "verbosity") is 0) {
				verbosity = Convert.ToString(value);
				return true;
			}
			return false;
		}
		/// <summary>
		/// Maps either accepted form to the spaced display name. For example, "UseSandbox" and "Use
		/// Sandbox" both give "Use Sandbox". Unknown names give an empty string rather than null,
		/// so callers detect them by testing for "".
		/// </summary>
		public override string GetDisplayName(string name) {
			if (StringHelper.Compare(name, "ArchiveMode") is 0 || StringHelper.Compare(name, "Archive Mode") is 0) {
				return "Archive Mode";
			}
			if (StringHelper.Compare(name, "BrowsableSchemas") is 0 || StringHelper.Compare(name, "Browsable Schemas") is 0) {
				return "Browsable Schemas";
			}
			if (StringHelper.Compare(name, "CountryCode") is 0 || StringHelper.Compare(name, "Country Code") is 0) {
				return "Country Code";
			}
			if (StringHelper.Compare(name, "HideLineTotals") is 0 || StringHelper.Compare(name, "Hide Line Totals") is 0) {
				return "Hide Line Totals";
			}
			if (StringHelper.Compare(name, "IncludeCustomFields") is 0 || StringHelper.Compare(name, "Include Custom Fields") is 0) {
				return "Include Custom Fields";
			}
			if (StringHelper.Compare(name, "MaxRows") is 0 || StringHelper.Compare(name, "Max Rows") is 0) {
				return "Max Rows";
			}
			if (StringHelper.Compare(name, "MinorVersion") is 0 || StringHelper.Compare(name, "Minor Version") is 0) {
				return "Minor Version";
			}
			if (StringHelper.Compare(name, "OAuthClientId") is 0 || StringHelper.Compare(name, "OAuth Client Id") is 0) {
				return "OAuth Client Id";
			}
			if (StringHelper.Compare(name, "OAuthClientSecret") is 0 || StringHelper.Compare(name, "OAuth Client Secret") is 0) {
				return "OAuth Client Secret";
			}
			if (StringHelper.Compare(name, "Pagesize") is 0 || StringHelper.Compare(name, "Pagesize") is 0) {
				return "Pagesize";
			}
			if (StringHelper.Compare(name, "PseudoColumns") is 0 || StringHelper.Compare(name, "Pseudo Columns") is 0) {
				return "Pseudo Columns";
			}
			if (StringHelper.Compare(name, "SSLServerCert") is 0 || StringHelper.Compare(name, "SSL Server Cert") is 0) {
				return "SSL Server Cert";
			}
			if (StringHelper.Compare(name, "Timeout") is 0 || StringHelper.Compare(name, "Timeout") is 0) {
				return "Timeout";
			}
			if (StringHelper.Compare(name, "UseSandbox") is 0 || StringHelper.Compare(name, "Use Sandbox") is 0) {
				return "Use Sandbox";
			}
			if (StringHelper.Compare(name, "Verbosity") is 0 || StringHelper.Compare(name, "Verbosity") is 0) {
				return "Verbosity";
			}
			return "";
		}
		/// <summary>
		/// Adds each setting to the table under its compact name only when the key produced by
		/// ValueHelper.ke is absent, so entries already in the table are kept and only the missing
		/// ones are filled from the fields. The lookup goes through ValueHelper.ke while the write
		/// goes through ValueHelper.kN, both given the same compact name.
		/// </summary>
		public override void WriteSettings(AttributeTable table) {
			if (!table.ContainsKey(ValueHelper.ke("ArchiveMode"))) {
				// Booleans are written as "True" or "False" through bool.ToString, not in the
				// lowercase form of their names.
				table.M(ValueHelper.kN("ArchiveMode"), archiveMode.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("BrowsableSchemas"))) {
				table.M(ValueHelper.kN("BrowsableSchemas"), browsableSchemas.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("CountryCode"))) {
				table.M(ValueHelper.kN("CountryCode"), countryCode.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("HideLineTotals"))) {
				table.M(ValueHelper.kN("HideLineTotals"), hideLineTotals.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("IncludeCustomFields"))) {
				table.M(ValueHelper.kN("IncludeCustomFields"), includeCustomFields.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("MaxRows"))) {
				// Integers are written as decimal text, so the default maxRows appears as "-1" and
				// the default timeout as "60".
				table.M(ValueHelper.kN("MaxRows"), maxRows.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("MinorVersion"))) {
				table.M(ValueHelper.kN("MinorVersion"), minorVersion.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("OAuthClientId"))) {
				table.M(ValueHelper.kN("OAuthClientId"), oauthClientId.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("OAuthClientSecret"))) {
				// The client secret is exported as plain text like every other setting whenever
				// its key is missing from the table.
				table.M(ValueHelper.kN("OAuthClientSecret"), oauthClientSecret.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("Pagesize"))) {
				table.M(ValueHelper.kN("Pagesize"), pageSize.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("PseudoColumns"))) {
				table.M(ValueHelper.kN("PseudoColumns"), pseudoColumns.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("SSLServerCert"))) {
				table.M(ValueHelper.kN("SSLServerCert"), sslServerCert.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("Timeout"))) {
				table.M(ValueHelper.kN("Timeout"), timeout.ToString());
			}
			if (!table.ContainsKey(ValueHelper.ke("UseSandbox"))) {
				table.M(ValueHelper.kN("UseSandbox"), useSandbox.ToString());
			}
			// Verbosity is already text, so the stored string is exported unchanged, and this is
			// the last of the fifteen settings handled.
			if (!table.ContainsKey(ValueHelper.ke("Verbosity"))) {
				table.M(ValueHelper.kN("Verbosity"), verbosity.ToString());
			}
		}
	}
}
