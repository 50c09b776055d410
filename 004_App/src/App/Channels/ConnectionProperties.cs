/*
 * Stores a fixed set of 33 named connection settings as typed fields and exposes them through
 * name-based operations: list, validate, canonicalize, read, write, reset and export. Each setting
 * is tied to one field, and every method handles the settings in the same order; the name-taking
 * methods compare the incoming name with StringHelper.Compare and act on the first match.
 * ResetToDefaults and ResetProperty seed the fields, SetProperty converts untyped values into
 * them, and TryGetProperty reads them back boxed. WriteTo copies them as strings into an
 * AttributeTable without replacing keys the table already holds. Three spellings appear: spaced
 * display forms such as "Proxy Port", compact forms such as "ProxyPort" and lowercase compact
 * forms such as "proxyport", and a name is recognized only where StringHelper.Compare judges it
 * equal to the form that method checks.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
namespace App.Channels
{
  /// <summary>
  /// Overrides the PropertyManager members so a caller can handle these settings by name alone.
  /// Adding a setting means extending every method below in step, with the same name, field,
  /// conversion and default in each.
  /// </summary>
  internal sealed class ConnectionProperties : PropertyManager
  {
    /// <summary>
    /// Puts every setting back to its starting value in one pass. These values must match those in
    /// ResetProperty, which repeats them one setting at a time. After this call,
    /// TryGetProperty("pagesize", out v) yields 1000 and TryGetProperty("maxrows", out v) yields
    /// -1.
    /// </summary>
    public override void ResetToDefaults()
    {
      // Five settings are boolean, five are integers and the other 23 are strings. WriteTo later
      // turns the boolean and integer values into text with bool.ToString and int.ToString, so
      // these defaults reach the table as "False", "True", "0", "-1", "1000" and so on.
      this.E = false;
      // String settings start as the empty string rather than null, so after a reset WriteTo's
      // ToString calls on them always have an instance to work on.
      this.s = "";
      // A few string settings start with fixed non-empty text ("US", "NONE", "BASIC", "AUTO").
      // ResetProperty restores exactly the same text for each of them.
      this.P = "US";
      this.jwq = "";
      this.v = 0;
      this.a = "";
      this.H = "NONE";
      this.jwr = "";
      this.K = false;
      this.S = true;
      this.c = "";
      this.V = "";
      // This is the only negative default in the class. It is stored and later written like any
      // other int, so WriteTo emits it through int.ToString.
      this.jwt = -1;
      this.N = "";
      this.G = "";
      this.X = "";
      this.z = "";
      // The integer defaults 1000, 80 and 60 set here are the same values ResetProperty restores
      // for Pagesize, Proxy Port and Timeout.
      this.jwv = 1000;
      this.ds = "BASIC";
      this.p = true;
      this.dd = "";
      this.du = "";
      this.jwy = 80;
      this.@do = "";
      this.df = "AUTO";
      this.dm = "";
      this.dP = "";
      this.dH = "";
      this.dY = "";
      this.jwz = 60;
      this.dl = "";
      this.jxa = false;
      this.db = "";
    }

    /// <summary>
    /// Restores a single setting, identified by its spaced display name, to the value
    /// ResetToDefaults gives it, and reports whether the name was recognized. Example:
    /// ResetProperty("Proxy Port") sets the port back to 80 and returns true. A name that matches
    /// none of the 33 checks leaves every field untouched and returns false.
    /// </summary>
    public override bool ResetProperty(string name)
    {
      // Checks run in the same order as ResetToDefaults. The first name for which
      // StringHelper.Compare returns 0 wins, and the method returns at once, so no later check
      // runs.
      if (StringHelper.Compare(name, "Archive Mode") == 0)
      {
        this.E = false;
        return true;
      }
      if (StringHelper.Compare(name, "Browsable Schemas") == 0)
      {
        this.s = "";
        return true;
      }
      if (StringHelper.Compare(name, "Country Code") == 0)
      {
        this.P = "US";
        return true;
      }
      if (StringHelper.Compare(name, "Firewall Password") == 0)
      {
        this.jwq = "";
        return true;
      }
      if (StringHelper.Compare(name, "Firewall Port") == 0)
      {
        this.v = 0;
        return true;
      }
      if (StringHelper.Compare(name, "Firewall Server") == 0)
      {
        this.a = "";
        return true;
      }
      if (StringHelper.Compare(name, "Firewall Type") == 0)
      {
        this.H = "NONE";
        return true;
      }
      if (StringHelper.Compare(name, "Firewall User") == 0)
      {
        this.jwr = "";
        return true;
      }
      if (StringHelper.Compare(name, "Hide Line Totals") == 0)
      {
        this.K = false;
        return true;
      }
      if (StringHelper.Compare(name, "Include Custom Fields") == 0)
      {
        this.S = true;
        return true;
      }
      if (StringHelper.Compare(name, "Location") == 0)
      {
        this.c = "";
        return true;
      }
      if (StringHelper.Compare(name, "Log Modules") == 0)
      {
        this.V = "";
        return true;
      }
      // Max Rows goes back to -1 here, matching ResetToDefaults. If that default changes, change
      // both places together.
      if (StringHelper.Compare(name, "Max Rows") == 0)
      {
        this.jwt = -1;
        return true;
      }
      if (StringHelper.Compare(name, "Minor Version") == 0)
      {
        this.N = "";
        return true;
      }
      if (StringHelper.Compare(name, "OAuth Client Id") == 0)
      {
        this.G = "";
        return true;
      }
      if (StringHelper.Compare(name, "OAuth Client Secret") == 0)
      {
        this.X = "";
        return true;
      }
      if (StringHelper.Compare(name, "Other") == 0)
      {
        this.z = "";
        return true;
      }
      // Pagesize is a single word, so its spaced and compact spellings are identical throughout
      // the class.
      if (StringHelper.Compare(name, "Pagesize") == 0)
      {
        this.jwv = 1000;
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Auth Scheme") == 0)
      {
        this.ds = "BASIC";
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Auto Detect") == 0)
      {
        this.p = true;
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Exceptions") == 0)
      {
        this.dd = "";
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Password") == 0)
      {
        this.du = "";
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Port") == 0)
      {
        this.jwy = 80;
        return true;
      }
      if (StringHelper.Compare(name, "Proxy Server") == 0)
      {
        this.@do = "";
        return true;
      }
      if (StringHelper.Compare(name, "Proxy SSL Type") == 0)
      {
        this.df = "AUTO";
        return true;
      }
      if (StringHelper.Compare(name, "Proxy User") == 0)
      {
        this.dm = "";
        return true;
      }
      if (StringHelper.Compare(name, "Pseudo Columns") == 0)
      {
        this.dP = "";
        return true;
      }
      if (StringHelper.Compare(name, "SSL Server Cert") == 0)
      {
        this.dH = "";
        return true;
      }
      if (StringHelper.Compare(name, "Tables") == 0)
      {
        this.dY = "";
        return true;
      }
      if (StringHelper.Compare(name, "Timeout") == 0)
      {
        this.jwz = 60;
        return true;
      }
      if (StringHelper.Compare(name, "User Defined Views") == 0)
      {
        this.dl = "";
        return true;
      }
      if (StringHelper.Compare(name, "Use Sandbox") == 0)
      {
        this.jxa = false;
        return true;
      }
      if (StringHelper.Compare(name, "Views") == 0)
      {
        this.db = "";
        return true;
      }
      // This line is reached only when no check matched; no field has changed.
      return false;
    }

    /// <summary>
    /// Builds a fresh list on each call, so a caller may add or remove entries without affecting
    /// later calls. It holds the 33 spaced display names, which are the forms ResetProperty
    /// compares against and GetCanonicalName returns. Any entry can therefore be passed straight
    /// back into either method.
    /// </summary>
    public override List<string> GetPropertyNames()
    {
      return new List<string> { "Archive Mode", "Browsable Schemas", "Country Code", "Firewall Password", "Firewall Port", "Firewall Server", "Firewall Type", "Firewall User", "Hide Line Totals", "Include Custom Fields", "Location", "Log Modules", "Max Rows", "Minor Version", "OAuth Client Id", "OAuth Client Secret", "Other", "Pagesize", "Proxy Auth Scheme", "Proxy Auto Detect", "Proxy Exceptions", "Proxy Password", "Proxy Port", "Proxy Server", "Proxy SSL Type", "Proxy User", "Pseudo Columns", "SSL Server Cert", "Tables", "Timeout", "User Defined Views", "Use Sandbox", "Views" };
    }

    /// <summary>
    /// Answers whether a name belongs to the set, accepting either the compact form or the spaced
    /// form of each setting. It reads no field and returns false for any name that matches neither
    /// side of any of the 33 tests.
    /// </summary>
    public override bool IsValidProperty(string name)
    {
      if (StringHelper.Compare(name, "ArchiveMode") == 0 || StringHelper.Compare(name, "Archive Mode") == 0)
        return true;
      if (StringHelper.Compare(name, "BrowsableSchemas") == 0 || StringHelper.Compare(name, "Browsable Schemas") == 0)
        return true;
      if (StringHelper.Compare(name, "CountryCode") == 0 || StringHelper.Compare(name, "Country Code") == 0)
        return true;
      if (StringHelper.Compare(name, "FirewallPassword") == 0 || StringHelper.Compare(name, "Firewall Password") == 0)
        return true;
      if (StringHelper.Compare(name, "FirewallPort") == 0 || StringHelper.Compare(name, "Firewall Port") == 0)
        return true;
      if (StringHelper.Compare(name, "FirewallServer") == 0 || StringHelper.Compare(name, "Firewall Server") == 0)
        return true;
      if (StringHelper.Compare(name, "FirewallType") == 0 || StringHelper.Compare(name, "Firewall Type") == 0)
        return true;
      if (StringHelper.Compare(name, "FirewallUser") == 0 || StringHelper.Compare(name, "Firewall User") == 0)
        return true;
      if (StringHelper.Compare(name, "HideLineTotals") == 0 || StringHelper.Compare(name, "Hide Line Totals") == 0)
        return true;
      if (StringHelper.Compare(name, "IncludeCustomFields") == 0 || StringHelper.Compare(name, "Include Custom Fields") == 0)
        return true;
      // For one-word settings such as Location, both sides of the test use the same text, so only
      // that one spelling is accepted.
      if (StringHelper.Compare(name, "Location") == 0 || StringHelper.Compare(name, "Location") == 0)
        return true;
      if (StringHelper.Compare(name, "LogModules") == 0 || StringHelper.Compare(name, "Log Modules") == 0)
        return true;
      if (StringHelper.Compare(name, "MaxRows") == 0 || StringHelper.Compare(name, "Max Rows") == 0)
        return true;
      if (StringHelper.Compare(name, "MinorVersion") == 0 || StringHelper.Compare(name, "Minor Version") == 0)
        return true;
      if (StringHelper.Compare(name, "OAuthClientId") == 0 || StringHelper.Compare(name, "OAuth Client Id") == 0)
        return true;
      if (StringHelper.Compare(name, "OAuthClientSecret") == 0 || StringHelper.Compare(name, "OAuth Client Secret") == 0)
        return true;
      if (StringHelper.Compare(name, "Other") == 0 || StringHelper.Compare(name, "Other") == 0)
        return true;
      if (StringHelper.Compare(name, "Pagesize") == 0 || StringHelper.Compare(name, "Pagesize") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyAuthScheme") == 0 || StringHelper.Compare(name, "Proxy Auth Scheme") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyAutoDetect") == 0 || StringHelper.Compare(name, "Proxy Auto Detect") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyExceptions") == 0 || StringHelper.Compare(name, "Proxy Exceptions") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyPassword") == 0 || StringHelper.Compare(name, "Proxy Password") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyPort") == 0 || StringHelper.Compare(name, "Proxy Port") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyServer") == 0 || StringHelper.Compare(name, "Proxy Server") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxySSLType") == 0 || StringHelper.Compare(name, "Proxy SSL Type") == 0)
        return true;
      if (StringHelper.Compare(name, "ProxyUser") == 0 || StringHelper.Compare(name, "Proxy User") == 0)
        return true;
      if (StringHelper.Compare(name, "PseudoColumns") == 0 || StringHelper.Compare(name, "Pseudo Columns") == 0)
        return true;
      if (StringHelper.Compare(name, "SSLServerCert") == 0 || StringHelper.Compare(name, "SSL Server Cert") == 0)
        return true;
      if (StringHelper.Compare(name, "Tables") == 0 || StringHelper.Compare(name, "Tables") == 0)
        return true;
      if (StringHelper.Compare(name, "Timeout") == 0 || StringHelper.Compare(name, "Timeout") == 0)
        return true;
      if (StringHelper.Compare(name, "UserDefinedViews") == 0 || StringHelper.Compare(name, "User Defined Views") == 0)
        return true;
      if (StringHelper.Compare(name, "UseSandbox") == 0 || StringHelper.Compare(name, "Use Sandbox") == 0)
        return true;
      if (StringHelper.Compare(name, "Views") == 0 || StringHelper.Compare(name, "Views") == 0)
        return true;
      // No test matched. GetCanonicalName falls through to its empty-string return for the same
      // names.
      return false;
    }

    /// <summary>
    /// Reads one setting by its lowercase compact name and boxes it into value as a bool, an int or
    /// a string, depending on the setting. Example: after SetProperty("proxyport", "8080"),
    /// TryGetProperty("proxyport", out v) returns true, with v holding the int 8080 rather than the
    /// string.
    /// </summary>
    public override bool TryGetProperty(string name, out object value)
    {
      // value is cleared first because C# requires an out parameter to be assigned on every path.
      // As a result, value is null whenever the method returns false.
      value = null;
      // Names are checked in lowercase with no spaces, unlike the spaced forms used by
      // ResetProperty and GetCanonicalName. Whether "Archive Mode" or "ArchiveMode" also match
      // depends on how StringHelper.Compare treats case and spaces.
      if (StringHelper.Compare(name, "archivemode") == 0)
      {
        value = this.E;
        return true;
      }
      if (StringHelper.Compare(name, "browsableschemas") == 0)
      {
        value = this.s;
        return true;
      }
      if (StringHelper.Compare(name, "countrycode") == 0)
      {
        value = this.P;
        return true;
      }
      if (StringHelper.Compare(name, "firewallpassword") == 0)
      {
        value = this.jwq;
        return true;
      }
      if (StringHelper.Compare(name, "firewallport") == 0)
      {
        value = this.v;
        return true;
      }
      if (StringHelper.Compare(name, "firewallserver") == 0)
      {
        value = this.a;
        return true;
      }
      if (StringHelper.Compare(name, "firewalltype") == 0)
      {
        value = this.H;
        return true;
      }
      if (StringHelper.Compare(name, "firewalluser") == 0)
      {
        value = this.jwr;
        return true;
      }
      if (StringHelper.Compare(name, "hidelinetotals") == 0)
      {
        value = this.K;
        return true;
      }
      if (StringHelper.Compare(name, "includecustomfields") == 0)
      {
        value = this.S;
        return true;
      }
      if (StringHelper.Compare(name, "location") == 0)
      {
        value = this.c;
        return true;
      }
      if (StringHelper.Compare(name, "logmodules") == 0)
      {
        value = this.V;
        return true;
      }
      if (StringHelper.Compare(name, "maxrows") == 0)
      {
        // The int is boxed, so a caller must unbox it as int first. Casting value straight to long
        // would throw InvalidCastException.
        value = this.jwt;
        return true;
      }
      if (StringHelper.Compare(name, "minorversion") == 0)
      {
        value = this.N;
        return true;
      }
      if (StringHelper.Compare(name, "oauthclientid") == 0)
      {
        value = this.G;
        return true;
      }
      if (StringHelper.Compare(name, "oauthclientsecret") == 0)
      {
        value = this.X;
        return true;
      }
      if (StringHelper.Compare(name, "other") == 0)
      {
        value = this.z;
        return true;
      }
      if (StringHelper.Compare(name, "pagesize") == 0)
      {
        value = this.jwv;
        return true;
      }
      if (StringHelper.Compare(name, "proxyauthscheme") == 0)
      {
        value = this.ds;
        return true;
      }
      if (StringHelper.Compare(name, "proxyautodetect") == 0)
      {
        value = this.p;
        return true;
      }
      if (StringHelper.Compare(name, "proxyexceptions") == 0)
      {
        value = this.dd;
        return true;
      }
      if (StringHelper.Compare(name, "proxypassword") == 0)
      {
        value = this.du;
        return true;
      }
      if (StringHelper.Compare(name, "proxyport") == 0)
      {
        value = this.jwy;
        return true;
      }
      if (StringHelper.Compare(name, "proxyserver") == 0)
      {
        value = this.@do;
        return true;
      }
      if (StringHelper.Compare(name, "proxyssltype") == 0)
      {
        value = this.df;
        return true;
      }
      if (StringHelper.Compare(name, "proxyuser") == 0)
      {
        value = this.dm;
        return true;
      }
      if (StringHelper.Compare(name, "pseudocolumns") == 0)
      {
        value = this.dP;
        return true;
      }
      if (StringHelper.Compare(name, "sslservercert") == 0)
      {
        value = this.dH;
        return true;
      }
      if (StringHelper.Compare(name, "tables") == 0)
      {
        value = this.dY;
        return true;
      }
      if (StringHelper.Compare(name, "timeout") == 0)
      {
        value = this.jwz;
        return true;
      }
      if (StringHelper.Compare(name, "userdefinedviews") == 0)
      {
        value = this.dl;
        return true;
      }
      if (StringHelper.Compare(name, "usesandbox") == 0)
      {
        value = this.jxa;
        return true;
      }
      if (StringHelper.Compare(name, "views") == 0)
      {
        value = this.db;
        return true;
      }
      // No name matched, so value stays null and the false result tells the caller the name was
      // not recognized.
      return false;
    }

    /// <summary>
    /// Stores a value for one setting by converting it with System.Convert to that setting's type,
    /// then returns true. Unknown names return false and change nothing. A conversion error, such
    /// as FormatException from Convert.ToInt32("abc") or OverflowException for a number beyond the
    /// int range, propagates before the assignment, so the field keeps its previous value.
    /// </summary>
    public override bool SetProperty(string name, object value)
    {
      if (StringHelper.Compare(name, "archivemode") == 0)
      {
        // Convert.ToBoolean accepts a bool, a number (nonzero gives true) or the text
        // "True"/"False" in any case. Other text such as "yes" throws FormatException, and null
        // yields false.
        this.E = Convert.ToBoolean(value);
        return true;
      }
      if (StringHelper.Compare(name, "browsableschemas") == 0)
      {
        // Convert.ToString turns null into an empty string and anything else into its ToString
        // text, so this method never leaves a string field null. A number passed here is stored as
        // text; for example, 5 becomes "5".
        this.s = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "countrycode") == 0)
      {
        this.P = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "firewallpassword") == 0)
      {
        this.jwq = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "firewallport") == 0)
      {
        // Convert.ToInt32 parses strings ("8080" gives 8080) and maps null to 0. It rounds
        // floating values to the nearest integer, taking the even one on a tie, so 2.5 gives 2 and
        // 3.5 gives 4.
        this.v = Convert.ToInt32(value);
        return true;
      }
      if (StringHelper.Compare(name, "firewallserver") == 0)
      {
        this.a = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "firewalltype") == 0)
      {
        this.H = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "firewalluser") == 0)
      {
        this.jwr = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "hidelinetotals") == 0)
      {
        this.K = Convert.ToBoolean(value);
        return true;
      }
      if (StringHelper.Compare(name, "includecustomfields") == 0)
      {
        this.S = Convert.ToBoolean(value);
        return true;
      }
      if (StringHelper.Compare(name, "location") == 0)
      {
        this.c = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "logmodules") == 0)
      {
        this.V = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "maxrows") == 0)
      {
        // Any int is accepted here, including negatives such as the -1 default; the value is
        // stored without clamping.
        this.jwt = Convert.ToInt32(value);
        return true;
      }
      if (StringHelper.Compare(name, "minorversion") == 0)
      {
        this.N = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "oauthclientid") == 0)
      {
        this.G = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "oauthclientsecret") == 0)
      {
        this.X = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "other") == 0)
      {
        this.z = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "pagesize") == 0)
      {
        // A value of 0 or below is stored as given. ResetProperty("Pagesize") is what returns it
        // to 1000.
        this.jwv = Convert.ToInt32(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyauthscheme") == 0)
      {
        this.ds = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyautodetect") == 0)
      {
        this.p = Convert.ToBoolean(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyexceptions") == 0)
      {
        this.dd = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxypassword") == 0)
      {
        this.du = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyport") == 0)
      {
        this.jwy = Convert.ToInt32(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyserver") == 0)
      {
        this.@do = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyssltype") == 0)
      {
        this.df = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "proxyuser") == 0)
      {
        this.dm = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "pseudocolumns") == 0)
      {
        this.dP = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "sslservercert") == 0)
      {
        this.dH = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "tables") == 0)
      {
        this.dY = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "timeout") == 0)
      {
        this.jwz = Convert.ToInt32(value);
        return true;
      }
      if (StringHelper.Compare(name, "userdefinedviews") == 0)
      {
        this.dl = Convert.ToString(value);
        return true;
      }
      if (StringHelper.Compare(name, "usesandbox") == 0)
      {
        this.jxa = Convert.ToBoolean(value);
        return true;
      }
      if (StringHelper.Compare(name, "views") == 0)
      {
        this.db = Convert.ToString(value);
        return true;
      }
      // This line is reached only for names that match none of the 33 lowercase forms.
      return false;
    }

    /// <summary>
    /// Maps either spelling of a setting to its spaced display name; for example, "ProxySSLType"
    /// and "Proxy SSL Type" both give "Proxy SSL Type". That result is the form ResetProperty
    /// compares against and GetPropertyNames lists, so calling this first lets ResetProperty handle
    /// compact input.
    /// </summary>
    public override string GetCanonicalName(string name)
    {
      if (StringHelper.Compare(name, "ArchiveMode") == 0 || StringHelper.Compare(name, "Archive Mode") == 0)
        return "Archive Mode";
      if (StringHelper.Compare(name, "BrowsableSchemas") == 0 || StringHelper.Compare(name, "Browsable Schemas") == 0)
        return "Browsable Schemas";
      if (StringHelper.Compare(name, "CountryCode") == 0 || StringHelper.Compare(name, "Country Code") == 0)
        return "Country Code";
      if (StringHelper.Compare(name, "FirewallPassword") == 0 || StringHelper.Compare(name, "Firewall Password") == 0)
        return "Firewall Password";
      if (StringHelper.Compare(name, "FirewallPort") == 0 || StringHelper.Compare(name, "Firewall Port") == 0)
        return "Firewall Port";
      if (StringHelper.Compare(name, "FirewallServer") == 0 || StringHelper.Compare(name, "Firewall Server") == 0)
        return "Firewall Server";
      if (StringHelper.Compare(name, "FirewallType") == 0 || StringHelper.Compare(name, "Firewall Type") == 0)
        return "Firewall Type";
      if (StringHelper.Compare(name, "FirewallUser") == 0 || StringHelper.Compare(name, "Firewall User") == 0)
        return "Firewall User";
      if (StringHelper.Compare(name, "HideLineTotals") == 0 || StringHelper.Compare(name, "Hide Line Totals") == 0)
        return "Hide Line Totals";
      if (StringHelper.Compare(name, "IncludeCustomFields") == 0 || StringHelper.Compare(name, "Include Custom Fields") == 0)
        return "Include Custom Fields";
      // Location, Other, Pagesize, Tables, Timeout and Views repeat the same text on both sides,
      // so each maps only from its one spelling.
      if (StringHelper.Compare(name, "Location") == 0 || StringHelper.Compare(name, "Location") == 0)
        return "Location";
      if (StringHelper.Compare(name, "LogModules") == 0 || StringHelper.Compare(name, "Log Modules") == 0)
        return "Log Modules";
      if (StringHelper.Compare(name, "MaxRows") == 0 || StringHelper.Compare(name, "Max Rows") == 0)
        return "Max Rows";
      if (StringHelper.Compare(name, "MinorVersion") == 0 || StringHelper.Compare(name, "Minor Version") == 0)
        return "Minor Version";
      if (StringHelper.Compare(name, "OAuthClientId") == 0 || StringHelper.Compare(name, "OAuth Client Id") == 0)
        return "OAuth Client Id";
      if (StringHelper.Compare(name, "OAuthClientSecret") == 0 || StringHelper.Compare(name, "OAuth Client Secret") == 0)
        return "OAuth Client Secret";
      if (StringHelper.Compare(name, "Other") == 0 || StringHelper.Compare(name, "Other") == 0)
        return "Other";
      if (StringHelper.Compare(name, "Pagesize") == 0 || StringHelper.Compare(name, "Pagesize") == 0)
        return "Pagesize";
      if (StringHelper.Compare(name, "ProxyAuthScheme") == 0 || StringHelper.Compare(name, "Proxy Auth Scheme") == 0)
        return "Proxy Auth Scheme";
      if (StringHelper.Compare(name, "ProxyAutoDetect") == 0 || StringHelper.Compare(name, "Proxy Auto Detect") == 0)
        return "Proxy Auto Detect";
      if (StringHelper.Compare(name, "ProxyExceptions") == 0 || StringHelper.Compare(name, "Proxy Exceptions") == 0)
        return "Proxy Exceptions";
      if (StringHelper.Compare(name, "ProxyPassword") == 0 || StringHelper.Compare(name, "Proxy Password") == 0)
        return "Proxy Password";
      if (StringHelper.Compare(name, "ProxyPort") == 0 || StringHelper.Compare(name, "Proxy Port") == 0)
        return "Proxy Port";
      if (StringHelper.Compare(name, "ProxyServer") == 0 || StringHelper.Compare(name, "Proxy Server") == 0)
        return "Proxy Server";
      if (StringHelper.Compare(name, "ProxySSLType") == 0 || StringHelper.Compare(name, "Proxy SSL Type") == 0)
        return "Proxy SSL Type";
      if (StringHelper.Compare(name, "ProxyUser") == 0 || StringHelper.Compare(name, "Proxy User") == 0)
        return "Proxy User";
      if (StringHelper.Compare(name, "PseudoColumns") == 0 || StringHelper.Compare(name, "Pseudo Columns") == 0)
        return "Pseudo Columns";
      if (StringHelper.Compare(name, "SSLServerCert") == 0 || StringHelper.Compare(name, "SSL Server Cert") == 0)
        return "SSL Server Cert";
      if (StringHelper.Compare(name, "Tables") == 0 || StringHelper.Compare(name, "Tables") == 0)
        return "Tables";
      if (StringHelper.Compare(name, "Timeout") == 0 || StringHelper.Compare(name, "Timeout") == 0)
        return "Timeout";
      if (StringHelper.Compare(name, "UserDefinedViews") == 0 || StringHelper.Compare(name, "User Defined Views") == 0)
        return "User Defined Views";
      if (StringHelper.Compare(name, "UseSandbox") == 0 || StringHelper.Compare(name, "Use Sandbox") == 0)
        return "Use Sandbox";
      if (StringHelper.Compare(name, "Views") == 0 || StringHelper.Compare(name, "Views") == 0)
        return "Views";
      // Unknown names return string.Empty rather than null, so callers should test the result for
      // emptiness. The names that reach this line are the same ones IsValidProperty rejects.
      return string.Empty;
    }

    /// <summary>
    /// Copies every setting into table as text, keyed by its compact name, using ValueHelper.ke for
    /// the presence check and ValueHelper.kN for the insert. A key already present is left as it
    /// is, so values placed in the table before this call take precedence over the fields.
    /// </summary>
    public override void WriteTo(AttributeTable table)
    {
      // Booleans go through bool.ToString, so the table receives "True" or "False" with a capital
      // first letter, not lowercase text.
      if (!table.ContainsKey(ValueHelper.ke("ArchiveMode")))
        table.M(ValueHelper.kN("ArchiveMode"), this.E.ToString());
      if (!table.ContainsKey(ValueHelper.ke("BrowsableSchemas")))
        table.M(ValueHelper.kN("BrowsableSchemas"), this.s.ToString());
      if (!table.ContainsKey(ValueHelper.ke("CountryCode")))
        table.M(ValueHelper.kN("CountryCode"), this.P.ToString());
      if (!table.ContainsKey(ValueHelper.ke("FirewallPassword")))
        table.M(ValueHelper.kN("FirewallPassword"), this.jwq.ToString());
      // Integer settings are written with int.ToString, so the default 0 becomes "0" and a port
      // set to 8080 becomes "8080".
      if (!table.ContainsKey(ValueHelper.ke("FirewallPort")))
        table.M(ValueHelper.kN("FirewallPort"), this.v.ToString());
      if (!table.ContainsKey(ValueHelper.ke("FirewallServer")))
        table.M(ValueHelper.kN("FirewallServer"), this.a.ToString());
      if (!table.ContainsKey(ValueHelper.ke("FirewallType")))
        table.M(ValueHelper.kN("FirewallType"), this.H.ToString());
      if (!table.ContainsKey(ValueHelper.ke("FirewallUser")))
        table.M(ValueHelper.kN("FirewallUser"), this.jwr.ToString());
      if (!table.ContainsKey(ValueHelper.ke("HideLineTotals")))
        table.M(ValueHelper.kN("HideLineTotals"), this.K.ToString());
      if (!table.ContainsKey(ValueHelper.ke("IncludeCustomFields")))
        table.M(ValueHelper.kN("IncludeCustomFields"), this.S.ToString());
      if (!table.ContainsKey(ValueHelper.ke("Location")))
        table.M(ValueHelper.kN("Location"), this.c.ToString());
      if (!table.ContainsKey(ValueHelper.ke("LogModules")))
        table.M(ValueHelper.kN("LogModules"), this.V.ToString());
      // The -1 default is written as text like any other value; a setting is not skipped because
      // it still holds its default.
      if (!table.ContainsKey(ValueHelper.ke("MaxRows")))
        table.M(ValueHelper.kN("MaxRows"), this.jwt.ToString());
      if (!table.ContainsKey(ValueHelper.ke("MinorVersion")))
        table.M(ValueHelper.kN("MinorVersion"), this.N.ToString());
      if (!table.ContainsKey(ValueHelper.ke("OAuthClientId")))
        table.M(ValueHelper.kN("OAuthClientId"), this.G.ToString());
      if (!table.ContainsKey(ValueHelper.ke("OAuthClientSecret")))
        table.M(ValueHelper.kN("OAuthClientSecret"), this.X.ToString());
      if (!table.ContainsKey(ValueHelper.ke("Other")))
        table.M(ValueHelper.kN("Other"), this.z.ToString());
      if (!table.ContainsKey(ValueHelper.ke("Pagesize")))
        table.M(ValueHelper.kN("Pagesize"), this.jwv.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyAuthScheme")))
        table.M(ValueHelper.kN("ProxyAuthScheme"), this.ds.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyAutoDetect")))
        table.M(ValueHelper.kN("ProxyAutoDetect"), this.p.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyExceptions")))
        table.M(ValueHelper.kN("ProxyExceptions"), this.dd.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyPassword")))
        table.M(ValueHelper.kN("ProxyPassword"), this.du.ToString());
      // The value comes from whatever SetProperty last stored or ResetProperty restored, so the
      // default 80 is written unless one of them changed it.
      if (!table.ContainsKey(ValueHelper.ke("ProxyPort")))
        table.M(ValueHelper.kN("ProxyPort"), this.jwy.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyServer")))
        table.M(ValueHelper.kN("ProxyServer"), this.@do.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxySSLType")))
        table.M(ValueHelper.kN("ProxySSLType"), this.df.ToString());
      if (!table.ContainsKey(ValueHelper.ke("ProxyUser")))
        table.M(ValueHelper.kN("ProxyUser"), this.dm.ToString());
      if (!table.ContainsKey(ValueHelper.ke("PseudoColumns")))
        table.M(ValueHelper.kN("PseudoColumns"), this.dP.ToString());
      if (!table.ContainsKey(ValueHelper.ke("SSLServerCert")))
        table.M(ValueHelper.kN("SSLServerCert"), this.dH.ToString());
      if (!table.ContainsKey(ValueHelper.ke("Tables")))
        table.M(ValueHelper.kN("Tables"), this.dY.ToString());
      if (!table.ContainsKey(ValueHelper.ke("Timeout")))
        table.M(ValueHelper.kN("Timeout"), this.jwz.ToString());
      if (!table.ContainsKey(ValueHelper.ke("UserDefinedViews")))
        table.M(ValueHelper.kN("UserDefinedViews"), this.dl.ToString());
      if (!table.ContainsKey(ValueHelper.ke("UseSandbox")))
        table.M(ValueHelper.kN("UseSandbox"), this.jxa.ToString());
      // This is the last entry. All 33 settings are written in the same order that
      // GetPropertyNames lists them.
      if (!table.ContainsKey(ValueHelper.ke("Views")))
        table.M(ValueHelper.kN("Views"), this.db.ToString());
    }
  }
}
