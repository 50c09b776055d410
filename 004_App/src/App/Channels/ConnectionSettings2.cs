/*
 * Keeps one value for each named connection option, covering caching, logging, OAuth, firewall,
 * proxy and pooling, and lets callers list, recognise, read, write, reset and export them by name.
 * A setting has three spellings: a spaced display name used by ResetSetting and GetSettingNames
 * and returned by GetCanonicalName, a compact form with no spaces that IsKnownSetting and
 * GetCanonicalName also accept, and a lowercase compact key that TryGetSetting and TrySetSetting
 * compare against. ResetDefaults and ResetSetting give each setting the same default, and
 * TrySetSetting converts incoming objects with System.Convert to the bool, int or string type of
 * the target field. AddMissingSettings copies current values as text into an AttributeTable
 * without overwriting keys already there. Each lookup method is a chain of StringHelper.Compare
 * tests in the same setting order, and a name that matches none falls through to false or an empty
 * string.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.ComponentModel;
using System.Drawing.Design;
using System.ComponentModel.Design;
using System.Data.Design;
using System.Diagnostics.CodeAnalysis;

namespace App.Channels
{
    /// <summary>
    /// Every setting is backed by one field that keeps its type (bool, int or string) across all
    /// eight overrides. The field ResetSetting restores for a display name is the one TryGetSetting
    /// reads and TrySetSetting writes for the matching lowercase key, and the one
    /// AddMissingSettings exports. Adding or renaming a setting therefore means changing a branch
    /// in each override and an entry in GetSettingNames; otherwise the methods will disagree about
    /// which names exist.
    /// </summary>
    internal sealed class ConnectionSettings2 : PropertyManager
    {
        /// <summary>
        /// Restores every setting to its default in one pass. Each assignment here matches the one
        /// ResetSetting makes for the same name, so a full reset and resetting each name in turn
        /// leave the fields identical. Booleans start false except Include Custom Fields and Proxy
        /// Auto Detect. Numbers start at 0 unless another value is given, and text starts as the
        /// empty string unless another value is given.
        /// </summary>
        public override void ResetDefaults()
        {
            // Archive Mode, and Auto Cache on the next line, start off; a later TrySetSetting call
            // with "archivemode" or "autocache" changes them through Convert.ToBoolean.
            this.E = false;
            Y = false;
            // Batch Size starts at 0, the same value Convert.ToInt32 produces when TrySetSetting
            // is given null, so reading the value back cannot tell a reset from a null assignment.
            this.f = 0;
            // Text defaults are empty strings rather than null, which keeps the ToString calls in
            // AddMissingSettings working on a freshly reset object.
            this.s = "";
            d = "";
            // Stored with %APPDATA% unexpanded; nothing in this class resolves the variable, so
            // TryGetSetting and AddMissingSettings pass the literal text on. Location and OAuth
            // Settings Location below start from the same base folder.
            this.u = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider";
            // Cache Metadata starts false like the two caching flags above; only the settings
            // assigned true in this method start enabled.
            this.D = false;
            o = "";
            // Cache Tolerance defaults to 600 as an int; AddMissingSettings later writes it as the
            // text "600".
            I = 600;
            // Callback URL and Company Id start empty; an empty Company Id is just stored text
            // here, and no check on it happens in this class.
            jwp = "";
            m = "";
            this.x = 0;
            // Country Code defaults to the two-letter text "US"; TrySetSetting stores any
            // replacement as given, without checking its length or case.
            P = "US";
            jwq = "";
            v = 0;
            a = "";
            // Firewall Type defaults to the text "NONE" rather than an empty string; TrySetSetting
            // accepts any text here and does not check it against a list.
            H = "NONE";
            jwr = "";
            K = false;
            // Include Custom Fields is one of the two booleans that start true; the other is Proxy
            // Auto Detect further down.
            S = true;
            // Initiate OAuth is text, not a boolean, with default "OFF".
            // TrySetSetting("initiateoauth", true) therefore stores the string "True" via
            // Convert.ToString rather than failing.
            l = "OFF";
            // Location is the cache base path with \Schema appended. Each path is a separate
            // literal, so changing Cache Location's default does not move this one.
            this.c = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider\\Schema";
            b = "";
            V = "";
            // Max Log File Count, and Max Rows two lines down, default to -1. Nothing in this
            // class gives -1 a meaning; it is stored and reported like any other int.
            jws = -1;
            // Max Log File Size is held as the text "100MB" with its unit attached, so
            // TrySetSetting takes it through Convert.ToString and no size parsing happens here. A
            // caller passing the int 5000 would store "5000" with no unit.
            this.R = "100MB";
            jwt = -1;
            // Minor Version and the OAuth text settings that follow all start empty, except OAuth
            // Settings Location, which gets a file path.
            N = "";
            T = "";
            G = "";
            X = "";
            this.k = "";
            w = "";
            // The OAuth settings path shares the %APPDATA% base with Cache Location but ends in a
            // file name rather than a folder.
            Q = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider\\OAuthSettings.txt";
            jwu = "";
            this.j = "";
            q = false;
            z = "";
            // Pagesize starts at 1000. The pool settings that follow start at 60 for idle timeout,
            // 100 for max size, 1 for min size and 60 for wait time.
            jwv = 1000;
            this.O = 60;
            // Pool Max Size and Pool Min Size are stored independently; no comparison between them
            // is made here or when they are set.
            jww = 100;
            jwx = 1;
            L = 60;
            // Proxy Auth Scheme defaults to "BASIC" and Proxy SSL Type, a few lines down, to
            // "AUTO"; TrySetSetting treats both as free text.
            ds = "BASIC";
            // Proxy Auto Detect starts true, unlike the other proxy settings, which start empty
            // or, for the port, at 80.
            this.p = true;
            dd = "";
            du = "";
            // Proxy Port defaults to 80 while Firewall Port defaults to 0; both are ints converted
            // by Convert.ToInt32 when set.
            jwy = 80;
            @do = "";
            df = "AUTO";
            dm = "";
            dP = "";
            g = false;
            dI = "";
            da = "";
            dH = "";
            dY = "";
            jwz = 60;
            // Use Connection Pooling starts false, while the pool values above still hold their
            // numbers; this class keeps the flag and those values unlinked.
            C = false;
            dl = "";
            jxa = false;
            // Verbosity is the text "1", not the number 1, so TryGetSetting returns a boxed string
            // for it and TrySetSetting stores an int 3 as "3".
            dc = "1";
            db = "";
        }

        /// <summary>
        /// Restores one setting, chosen by its spaced display name, to the value ResetDefaults
        /// gives it and returns true. Any other name leaves every field unchanged and returns
        /// false. The names tested are those GetSettingNames lists, in the same order, so a compact
        /// name such as CacheTolerance can be passed through GetCanonicalName first to get "Cache
        /// Tolerance".
        /// </summary>
        public override bool ResetSetting(string e)
        {
            // Each branch returns right after its assignment, so at most one field changes per
            // call and the later tests are skipped.
            if (StringHelper.Compare(e, "Archive Mode") == 0) {
                this.E = false;
                return true;
            }
            if (StringHelper.Compare(e, "Auto Cache") == 0) {
                Y = false;
                return true;
            }
            if (StringHelper.Compare(e, "Batch Size") == 0) {
                this.f = 0;
                return true;
            }
            if (StringHelper.Compare(e, "Browsable Schemas") == 0) {
                this.s = "";
                return true;
            }
            if (StringHelper.Compare(e, "Cache Connection") == 0) {
                d = "";
                return true;
            }
            // Same path literal as in ResetDefaults; the two must be edited together, or a single
            // reset and a full reset will disagree.
            if (StringHelper.Compare(e, "Cache Location") == 0) {
                this.u = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider";
                return true;
            }
            if (StringHelper.Compare(e, "Cache Metadata") == 0) {
                this.D = false;
                return true;
            }
            if (StringHelper.Compare(e, "Cache Provider") == 0) {
                o = "";
                return true;
            }
            // Example: after TrySetSetting("cachetolerance", 30), calling ResetSetting("Cache
            // Tolerance") puts 600 back and returns true.
            if (StringHelper.Compare(e, "Cache Tolerance") == 0) {
                I = 600;
                return true;
            }
            if (StringHelper.Compare(e, "Callback URL") == 0) {
                jwp = "";
                return true;
            }
            if (StringHelper.Compare(e, "Company Id") == 0) {
                m = "";
                return true;
            }
            if (StringHelper.Compare(e, "Connection Life Time") == 0) {
                this.x = 0;
                return true;
            }
            if (StringHelper.Compare(e, "Country Code") == 0) {
                P = "US";
                return true;
            }
            if (StringHelper.Compare(e, "Firewall Password") == 0) {
                jwq = "";
                return true;
            }
            if (StringHelper.Compare(e, "Firewall Port") == 0) {
                v = 0;
                return true;
            }
            if (StringHelper.Compare(e, "Firewall Server") == 0) {
                a = "";
                return true;
            }
            // Firewall Type goes back to "NONE", the only firewall setting whose default is
            // non-empty text.
            if (StringHelper.Compare(e, "Firewall Type") == 0) {
                H = "NONE";
                return true;
            }
            if (StringHelper.Compare(e, "Firewall User") == 0) {
                jwr = "";
                return true;
            }
            if (StringHelper.Compare(e, "Hide Line Totals") == 0) {
                K = false;
                return true;
            }
            // One of the two resets that restore true rather than false; the other is Proxy Auto
            // Detect.
            if (StringHelper.Compare(e, "Include Custom Fields") == 0) {
                S = true;
                return true;
            }
            if (StringHelper.Compare(e, "Initiate OAuth") == 0) {
                l = "OFF";
                return true;
            }
            // Location has no multi-word form, so its display name and compact name are the same
            // string.
            if (StringHelper.Compare(e, "Location") == 0) {
                this.c = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider\\Schema";
                return true;
            }
            if (StringHelper.Compare(e, "Logfile") == 0) {
                b = "";
                return true;
            }
            if (StringHelper.Compare(e, "Log Modules") == 0) {
                V = "";
                return true;
            }
            // Restores -1, matching the ResetDefaults value, not 0.
            if (StringHelper.Compare(e, "Max Log File Count") == 0) {
                jws = -1;
                return true;
            }
            if (StringHelper.Compare(e, "Max Log File Size") == 0) {
                this.R = "100MB";
                return true;
            }
            if (StringHelper.Compare(e, "Max Rows") == 0) {
                jwt = -1;
                return true;
            }
            if (StringHelper.Compare(e, "Minor Version") == 0) {
                N = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Access Token") == 0) {
                T = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Client Id") == 0) {
                G = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Client Secret") == 0) {
                X = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Expires In") == 0) {
                this.k = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Refresh Token") == 0) {
                w = "";
                return true;
            }
            // Restores the full OAuth settings file path, which must match the ResetDefaults
            // literal character for character.
            if (StringHelper.Compare(e, "OAuth Settings Location") == 0) {
                Q = "%APPDATA%\\EvdeFen\\QuickBooksOnline Data Provider\\OAuthSettings.txt";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Token Timestamp") == 0) {
                jwu = "";
                return true;
            }
            if (StringHelper.Compare(e, "OAuth Verifier") == 0) {
                this.j = "";
                return true;
            }
            if (StringHelper.Compare(e, "Offline") == 0) {
                q = false;
                return true;
            }
            if (StringHelper.Compare(e, "Other") == 0) {
                z = "";
                return true;
            }
            // Pagesize is written as one word in every method, including in this list of display
            // names.
            if (StringHelper.Compare(e, "Pagesize") == 0) {
                jwv = 1000;
                return true;
            }
            if (StringHelper.Compare(e, "Pool Idle Timeout") == 0) {
                this.O = 60;
                return true;
            }
            if (StringHelper.Compare(e, "Pool Max Size") == 0) {
                jww = 100;
                return true;
            }
            if (StringHelper.Compare(e, "Pool Min Size") == 0) {
                jwx = 1;
                return true;
            }
            if (StringHelper.Compare(e, "Pool Wait Time") == 0) {
                L = 60;
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Auth Scheme") == 0) {
                ds = "BASIC";
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Auto Detect") == 0) {
                this.p = true;
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Exceptions") == 0) {
                dd = "";
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Password") == 0) {
                du = "";
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Port") == 0) {
                jwy = 80;
                return true;
            }
            if (StringHelper.Compare(e, "Proxy Server") == 0) {
                @do = "";
                return true;
            }
            if (StringHelper.Compare(e, "Proxy SSL Type") == 0) {
                df = "AUTO";
                return true;
            }
            if (StringHelper.Compare(e, "Proxy User") == 0) {
                dm = "";
                return true;
            }
            if (StringHelper.Compare(e, "Pseudo Columns") == 0) {
                dP = "";
                return true;
            }
            if (StringHelper.Compare(e, "Readonly") == 0) {
                g = false;
                return true;
            }
            // RTK is reset to the empty string like the other text settings.
            if (StringHelper.Compare(e, "RTK") == 0) {
                dI = "";
                return true;
            }
            if (StringHelper.Compare(e, "Scope") == 0) {
                da = "";
                return true;
            }
            if (StringHelper.Compare(e, "SSL Server Cert") == 0) {
                dH = "";
                return true;
            }
            if (StringHelper.Compare(e, "Tables") == 0) {
                dY = "";
                return true;
            }
            if (StringHelper.Compare(e, "Timeout") == 0) {
                jwz = 60;
                return true;
            }
            if (StringHelper.Compare(e, "Use Connection Pooling") == 0) {
                C = false;
                return true;
            }
            if (StringHelper.Compare(e, "User Defined Views") == 0) {
                dl = "";
                return true;
            }
            if (StringHelper.Compare(e, "Use Sandbox") == 0) {
                jxa = false;
                return true;
            }
            // Verbosity is reset to the string "1", the same text default ResetDefaults uses.
            if (StringHelper.Compare(e, "Verbosity") == 0) {
                dc = "1";
                return true;
            }
            if (StringHelper.Compare(e, "Views") == 0) {
                db = "";
                return true;
            }
            // Reached only when no name matched; nothing has been modified at this point.
            return false;
        }

        /// <summary>
        /// Returns the spaced display names of all settings, in the order the other methods test
        /// them. A fresh list is built on every call, so a caller may add to it or remove from it
        /// without changing what the next call returns or what this object accepts.
        /// </summary>
        public override List<string> GetSettingNames()
        {
            List<string> tbe = new List<string>();
            // Each entry is spelled the way ResetSetting expects and GetCanonicalName returns.
            tbe.Add("Archive Mode");
            tbe.Add("Auto Cache");
            tbe.Add("Batch Size");
            tbe.Add("Browsable Schemas");
            tbe.Add("Cache Connection");
            tbe.Add("Cache Location");
            tbe.Add("Cache Metadata");
            tbe.Add("Cache Provider");
            tbe.Add("Cache Tolerance");
            tbe.Add("Callback URL");
            tbe.Add("Company Id");
            tbe.Add("Connection Life Time");
            tbe.Add("Country Code");
            tbe.Add("Firewall Password");
            tbe.Add("Firewall Port");
            tbe.Add("Firewall Server");
            tbe.Add("Firewall Type");
            tbe.Add("Firewall User");
            tbe.Add("Hide Line Totals");
            tbe.Add("Include Custom Fields");
            tbe.Add("Initiate OAuth");
            // Single-word names such as Location, Logfile and Pagesize appear here exactly as in
            // their compact form.
            tbe.Add("Location");
            tbe.Add("Logfile");
            tbe.Add("Log Modules");
            tbe.Add("Max Log File Count");
            tbe.Add("Max Log File Size");
            tbe.Add("Max Rows");
            tbe.Add("Minor Version");
            tbe.Add("OAuth Access Token");
            tbe.Add("OAuth Client Id");
            tbe.Add("OAuth Client Secret");
            tbe.Add("OAuth Expires In");
            tbe.Add("OAuth Refresh Token");
            tbe.Add("OAuth Settings Location");
            tbe.Add("OAuth Token Timestamp");
            tbe.Add("OAuth Verifier");
            tbe.Add("Offline");
            tbe.Add("Other");
            tbe.Add("Pagesize");
            tbe.Add("Pool Idle Timeout");
            tbe.Add("Pool Max Size");
            tbe.Add("Pool Min Size");
            tbe.Add("Pool Wait Time");
            tbe.Add("Proxy Auth Scheme");
            tbe.Add("Proxy Auto Detect");
            tbe.Add("Proxy Exceptions");
            tbe.Add("Proxy Password");
            tbe.Add("Proxy Port");
            tbe.Add("Proxy Server");
            tbe.Add("Proxy SSL Type");
            tbe.Add("Proxy User");
            tbe.Add("Pseudo Columns");
            tbe.Add("Readonly");
            tbe.Add("RTK");
            tbe.Add("Scope");
            tbe.Add("SSL Server Cert");
            tbe.Add("Tables");
            tbe.Add("Timeout");
            tbe.Add("Use Connection Pooling");
            tbe.Add("User Defined Views");
            tbe.Add("Use Sandbox");
            tbe.Add("Verbosity");
            tbe.Add("Views");
            // The list holds 63 names, one for each field that ResetDefaults assigns.
            return tbe;
        }

        /// <summary>
        /// Answers whether a name belongs to this group of settings, accepting either the compact
        /// form with no spaces (ArchiveMode) or the spaced display form (Archive Mode). It only
        /// tests names and reads no field, so the result does not depend on current values.
        /// </summary>
        public override bool IsKnownSetting(string e)
        {
            // Example: "PoolMaxSize" matches the first test of its branch and "Pool Max Size"
            // matches the second; either one returns true.
            if ((StringHelper.Compare(e, "ArchiveMode") == 0) || (StringHelper.Compare(e, "Archive Mode") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "AutoCache") == 0) || (StringHelper.Compare(e, "Auto Cache") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "BatchSize") == 0) || (StringHelper.Compare(e, "Batch Size") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "BrowsableSchemas") == 0) || (StringHelper.Compare(e, "Browsable Schemas") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CacheConnection") == 0) || (StringHelper.Compare(e, "Cache Connection") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CacheLocation") == 0) || (StringHelper.Compare(e, "Cache Location") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CacheMetadata") == 0) || (StringHelper.Compare(e, "Cache Metadata") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CacheProvider") == 0) || (StringHelper.Compare(e, "Cache Provider") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CacheTolerance") == 0) || (StringHelper.Compare(e, "Cache Tolerance") == 0)) {
                return true;
            }
            // The compact form keeps URL in capitals: CallbackURL.
            if ((StringHelper.Compare(e, "CallbackURL") == 0) || (StringHelper.Compare(e, "Callback URL") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CompanyId") == 0) || (StringHelper.Compare(e, "Company Id") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ConnectionLifeTime") == 0) || (StringHelper.Compare(e, "Connection Life Time") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "CountryCode") == 0) || (StringHelper.Compare(e, "Country Code") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "FirewallPassword") == 0) || (StringHelper.Compare(e, "Firewall Password") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "FirewallPort") == 0) || (StringHelper.Compare(e, "Firewall Port") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "FirewallServer") == 0) || (StringHelper.Compare(e, "Firewall Server") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "FirewallType") == 0) || (StringHelper.Compare(e, "Firewall Type") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "FirewallUser") == 0) || (StringHelper.Compare(e, "Firewall User") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "HideLineTotals") == 0) || (StringHelper.Compare(e, "Hide Line Totals") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "IncludeCustomFields") == 0) || (StringHelper.Compare(e, "Include Custom Fields") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "InitiateOAuth") == 0) || (StringHelper.Compare(e, "Initiate OAuth") == 0)) {
                return true;
            }
            // For single-word names both operands are the same literal, so the branch behaves as a
            // single test.
            if ((StringHelper.Compare(e, "Location") == 0) || (StringHelper.Compare(e, "Location") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Logfile") == 0) || (StringHelper.Compare(e, "Logfile") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "LogModules") == 0) || (StringHelper.Compare(e, "Log Modules") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "MaxLogFileCount") == 0) || (StringHelper.Compare(e, "Max Log File Count") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "MaxLogFileSize") == 0) || (StringHelper.Compare(e, "Max Log File Size") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "MaxRows") == 0) || (StringHelper.Compare(e, "Max Rows") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "MinorVersion") == 0) || (StringHelper.Compare(e, "Minor Version") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthAccessToken") == 0) || (StringHelper.Compare(e, "OAuth Access Token") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthClientId") == 0) || (StringHelper.Compare(e, "OAuth Client Id") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthClientSecret") == 0) || (StringHelper.Compare(e, "OAuth Client Secret") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthExpiresIn") == 0) || (StringHelper.Compare(e, "OAuth Expires In") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthRefreshToken") == 0) || (StringHelper.Compare(e, "OAuth Refresh Token") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthSettingsLocation") == 0) || (StringHelper.Compare(e, "OAuth Settings Location") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthTokenTimestamp") == 0) || (StringHelper.Compare(e, "OAuth Token Timestamp") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "OAuthVerifier") == 0) || (StringHelper.Compare(e, "OAuth Verifier") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Offline") == 0) || (StringHelper.Compare(e, "Offline") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Other") == 0) || (StringHelper.Compare(e, "Other") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Pagesize") == 0) || (StringHelper.Compare(e, "Pagesize") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "PoolIdleTimeout") == 0) || (StringHelper.Compare(e, "Pool Idle Timeout") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "PoolMaxSize") == 0) || (StringHelper.Compare(e, "Pool Max Size") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "PoolMinSize") == 0) || (StringHelper.Compare(e, "Pool Min Size") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "PoolWaitTime") == 0) || (StringHelper.Compare(e, "Pool Wait Time") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyAuthScheme") == 0) || (StringHelper.Compare(e, "Proxy Auth Scheme") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyAutoDetect") == 0) || (StringHelper.Compare(e, "Proxy Auto Detect") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyExceptions") == 0) || (StringHelper.Compare(e, "Proxy Exceptions") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyPassword") == 0) || (StringHelper.Compare(e, "Proxy Password") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyPort") == 0) || (StringHelper.Compare(e, "Proxy Port") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyServer") == 0) || (StringHelper.Compare(e, "Proxy Server") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxySSLType") == 0) || (StringHelper.Compare(e, "Proxy SSL Type") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "ProxyUser") == 0) || (StringHelper.Compare(e, "Proxy User") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "PseudoColumns") == 0) || (StringHelper.Compare(e, "Pseudo Columns") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Readonly") == 0) || (StringHelper.Compare(e, "Readonly") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "RTK") == 0) || (StringHelper.Compare(e, "RTK") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Scope") == 0) || (StringHelper.Compare(e, "Scope") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "SSLServerCert") == 0) || (StringHelper.Compare(e, "SSL Server Cert") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Tables") == 0) || (StringHelper.Compare(e, "Tables") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Timeout") == 0) || (StringHelper.Compare(e, "Timeout") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "UseConnectionPooling") == 0) || (StringHelper.Compare(e, "Use Connection Pooling") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "UserDefinedViews") == 0) || (StringHelper.Compare(e, "User Defined Views") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "UseSandbox") == 0) || (StringHelper.Compare(e, "Use Sandbox") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Verbosity") == 0) || (StringHelper.Compare(e, "Verbosity") == 0)) {
                return true;
            }
            if ((StringHelper.Compare(e, "Views") == 0) || (StringHelper.Compare(e, "Views") == 0)) {
                return true;
            }
            // A name matching neither form of any setting returns false.
            return false;
        }

        /// <summary>
        /// Reads the current value of one setting, selected by its lowercase compact key such as
        /// "cachetolerance", and returns it boxed in the out parameter. The boxed type is bool for
        /// on/off settings, int for the numeric settings, and string for the rest, including Max
        /// Log File Size. Returns true when a key matched and false otherwise.
        /// </summary>
        public override bool TryGetSetting(string e, out object dxi)
        {
            // Cleared first so the out parameter is assigned on every path; a key that matches
            // nothing returns false with it still null.
            dxi = null;
            if (StringHelper.Compare(e, "archivemode") == 0) {
                // A bool is boxed here, so callers that unbox must use bool, not int.
                dxi = this.E;
                return true;
            }
            if (StringHelper.Compare(e, "autocache") == 0) {
                dxi = Y;
                return true;
            }
            if (StringHelper.Compare(e, "batchsize") == 0) {
                // Boxed int; right after ResetDefaults this yields 0.
                dxi = this.f;
                return true;
            }
            if (StringHelper.Compare(e, "browsableschemas") == 0) {
                dxi = this.s;
                return true;
            }
            if (StringHelper.Compare(e, "cacheconnection") == 0) {
                dxi = d;
                return true;
            }
            if (StringHelper.Compare(e, "cachelocation") == 0) {
                dxi = this.u;
                return true;
            }
            if (StringHelper.Compare(e, "cachemetadata") == 0) {
                dxi = this.D;
                return true;
            }
            if (StringHelper.Compare(e, "cacheprovider") == 0) {
                dxi = o;
                return true;
            }
            if (StringHelper.Compare(e, "cachetolerance") == 0) {
                // Example: right after ResetDefaults this branch gives a boxed int 600 and returns
                // true.
                dxi = I;
                return true;
            }
            if (StringHelper.Compare(e, "callbackurl") == 0) {
                dxi = jwp;
                return true;
            }
            if (StringHelper.Compare(e, "companyid") == 0) {
                dxi = m;
                return true;
            }
            if (StringHelper.Compare(e, "connectionlifetime") == 0) {
                dxi = this.x;
                return true;
            }
            if (StringHelper.Compare(e, "countrycode") == 0) {
                dxi = P;
                return true;
            }
            if (StringHelper.Compare(e, "firewallpassword") == 0) {
                dxi = jwq;
                return true;
            }
            if (StringHelper.Compare(e, "firewallport") == 0) {
                dxi = v;
                return true;
            }
            if (StringHelper.Compare(e, "firewallserver") == 0) {
                dxi = a;
                return true;
            }
            if (StringHelper.Compare(e, "firewalltype") == 0) {
                dxi = H;
                return true;
            }
            if (StringHelper.Compare(e, "firewalluser") == 0) {
                dxi = jwr;
                return true;
            }
            if (StringHelper.Compare(e, "hidelinetotals") == 0) {
                dxi = K;
                return true;
            }
            if (StringHelper.Compare(e, "includecustomfields") == 0) {
                dxi = S;
                return true;
            }
            if (StringHelper.Compare(e, "initiateoauth") == 0) {
                dxi = l;
                return true;
            }
            if (StringHelper.Compare(e, "location") == 0) {
                // The key "location" reads the schema path field, not the one Cache Location uses.
                dxi = this.c;
                return true;
            }
            if (StringHelper.Compare(e, "logfile") == 0) {
                dxi = b;
                return true;
            }
            if (StringHelper.Compare(e, "logmodules") == 0) {
                dxi = V;
                return true;
            }
            if (StringHelper.Compare(e, "maxlogfilecount") == 0) {
                dxi = jws;
                return true;
            }
            if (StringHelper.Compare(e, "maxlogfilesize") == 0) {
                // Returns the text with its unit, such as "100MB", not a byte count.
                dxi = this.R;
                return true;
            }
            if (StringHelper.Compare(e, "maxrows") == 0) {
                dxi = jwt;
                return true;
            }
            if (StringHelper.Compare(e, "minorversion") == 0) {
                dxi = N;
                return true;
            }
            if (StringHelper.Compare(e, "oauthaccesstoken") == 0) {
                dxi = T;
                return true;
            }
            if (StringHelper.Compare(e, "oauthclientid") == 0) {
                dxi = G;
                return true;
            }
            if (StringHelper.Compare(e, "oauthclientsecret") == 0) {
                // OAuth values are plain strings. An empty string means a reset left the value so,
                // or it was set to null or empty through TrySetSetting.
                dxi = X;
                return true;
            }
            if (StringHelper.Compare(e, "oauthexpiresin") == 0) {
                dxi = this.k;
                return true;
            }
            if (StringHelper.Compare(e, "oauthrefreshtoken") == 0) {
                dxi = w;
                return true;
            }
            if (StringHelper.Compare(e, "oauthsettingslocation") == 0) {
                dxi = Q;
                return true;
            }
            if (StringHelper.Compare(e, "oauthtokentimestamp") == 0) {
                dxi = jwu;
                return true;
            }
            if (StringHelper.Compare(e, "oauthverifier") == 0) {
                dxi = this.j;
                return true;
            }
            if (StringHelper.Compare(e, "offline") == 0) {
                dxi = q;
                return true;
            }
            if (StringHelper.Compare(e, "other") == 0) {
                dxi = z;
                return true;
            }
            if (StringHelper.Compare(e, "pagesize") == 0) {
                dxi = jwv;
                return true;
            }
            if (StringHelper.Compare(e, "poolidletimeout") == 0) {
                dxi = this.O;
                return true;
            }
            if (StringHelper.Compare(e, "poolmaxsize") == 0) {
                dxi = jww;
                return true;
            }
            if (StringHelper.Compare(e, "poolminsize") == 0) {
                dxi = jwx;
                return true;
            }
            if (StringHelper.Compare(e, "poolwaittime") == 0) {
                dxi = L;
                return true;
            }
            if (StringHelper.Compare(e, "proxyauthscheme") == 0) {
                dxi = ds;
                return true;
            }
            if (StringHelper.Compare(e, "proxyautodetect") == 0) {
                dxi = this.p;
                return true;
            }
            if (StringHelper.Compare(e, "proxyexceptions") == 0) {
                dxi = dd;
                return true;
            }
            if (StringHelper.Compare(e, "proxypassword") == 0) {
                dxi = du;
                return true;
            }
            if (StringHelper.Compare(e, "proxyport") == 0) {
                // Proxy Port comes back as a boxed int, 80 after a reset.
                dxi = jwy;
                return true;
            }
            if (StringHelper.Compare(e, "proxyserver") == 0) {
                dxi = @do;
                return true;
            }
            if (StringHelper.Compare(e, "proxyssltype") == 0) {
                dxi = df;
                return true;
            }
            if (StringHelper.Compare(e, "proxyuser") == 0) {
                dxi = dm;
                return true;
            }
            if (StringHelper.Compare(e, "pseudocolumns") == 0) {
                dxi = dP;
                return true;
            }
            if (StringHelper.Compare(e, "readonly") == 0) {
                dxi = g;
                return true;
            }
            if (StringHelper.Compare(e, "rtk") == 0) {
                dxi = dI;
                return true;
            }
            if (StringHelper.Compare(e, "scope") == 0) {
                dxi = da;
                return true;
            }
            if (StringHelper.Compare(e, "sslservercert") == 0) {
                dxi = dH;
                return true;
            }
            if (StringHelper.Compare(e, "tables") == 0) {
                dxi = dY;
                return true;
            }
            if (StringHelper.Compare(e, "timeout") == 0) {
                dxi = jwz;
                return true;
            }
            if (StringHelper.Compare(e, "useconnectionpooling") == 0) {
                dxi = C;
                return true;
            }
            if (StringHelper.Compare(e, "userdefinedviews") == 0) {
                dxi = dl;
                return true;
            }
            if (StringHelper.Compare(e, "usesandbox") == 0) {
                dxi = jxa;
                return true;
            }
            if (StringHelper.Compare(e, "verbosity") == 0) {
                // Verbosity comes back as a string, so a reset object yields "1", not the int 1.
                dxi = dc;
                return true;
            }
            if (StringHelper.Compare(e, "views") == 0) {
                dxi = db;
                return true;
            }
            // Reached when no key matched; the out value stays null.
            return false;
        }

        /// <summary>
        /// Writes one setting, selected by the same lowercase compact keys TryGetSetting uses,
        /// after converting the value with System.Convert to the field's type. Returns true once
        /// the value is stored, and false for an unknown key, which leaves all fields untouched.
        /// Conversion failures are not caught: a FormatException, InvalidCastException or
        /// OverflowException propagates, and the target field keeps its old value because the
        /// assignment never runs.
        /// </summary>
        public override bool TrySetSetting(string e, object dxi)
        {
            if (StringHelper.Compare(e, "archivemode") == 0) {
                // Convert.ToBoolean accepts a bool, a number (nonzero is true), or the strings
                // "True" and "False" in any case. The texts "yes" or "1" throw FormatException,
                // and null gives false.
                this.E = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "autocache") == 0) {
                Y = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "batchsize") == 0) {
                // Convert.ToInt32 parses text such as "250" to 250 and rounds a double to the
                // nearest int, with ties to even (2.5 becomes 2). It turns null into 0 and throws
                // OverflowException for values beyond the int range.
                this.f = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "browsableschemas") == 0) {
                // Convert.ToString accepts any object, so the int 5 is stored as "5" and null as
                // the empty string.
                this.s = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "cacheconnection") == 0) {
                d = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "cachelocation") == 0) {
                this.u = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "cachemetadata") == 0) {
                this.D = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "cacheprovider") == 0) {
                o = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "cachetolerance") == 0) {
                // Example: TrySetSetting("cachetolerance", "30") stores 30 and returns true.
                // TrySetSetting("cachetolerance", "abc") throws FormatException, and the value
                // stays what it was.
                I = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "callbackurl") == 0) {
                jwp = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "companyid") == 0) {
                m = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "connectionlifetime") == 0) {
                this.x = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "countrycode") == 0) {
                P = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "firewallpassword") == 0) {
                jwq = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "firewallport") == 0) {
                // Firewall Port takes any int; no port range check is made here, so -1 or 70000 is
                // stored as given.
                v = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "firewallserver") == 0) {
                a = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "firewalltype") == 0) {
                H = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "firewalluser") == 0) {
                jwr = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "hidelinetotals") == 0) {
                K = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "includecustomfields") == 0) {
                S = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "initiateoauth") == 0) {
                // Initiate OAuth is stored as text, so passing the bool false stores "False", not
                // "OFF".
                l = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "location") == 0) {
                this.c = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "logfile") == 0) {
                b = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "logmodules") == 0) {
                V = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "maxlogfilecount") == 0) {
                jws = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "maxlogfilesize") == 0) {
                // Max Log File Size goes through Convert.ToString, so the unit must be part of the
                // value; the int 50 becomes "50".
                this.R = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "maxrows") == 0) {
                jwt = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "minorversion") == 0) {
                N = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthaccesstoken") == 0) {
                T = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthclientid") == 0) {
                G = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthclientsecret") == 0) {
                X = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthexpiresin") == 0) {
                this.k = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthrefreshtoken") == 0) {
                w = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthsettingslocation") == 0) {
                Q = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthtokentimestamp") == 0) {
                jwu = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "oauthverifier") == 0) {
                this.j = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "offline") == 0) {
                q = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "other") == 0) {
                z = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "pagesize") == 0) {
                // Pagesize is converted with Convert.ToInt32; the string "1e3" throws
                // FormatException because integer parsing does not accept exponents.
                jwv = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "poolidletimeout") == 0) {
                this.O = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "poolmaxsize") == 0) {
                // Pool Max Size and Pool Min Size are set independently, and no comparison between
                // them happens in this method.
                jww = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "poolminsize") == 0) {
                jwx = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "poolwaittime") == 0) {
                L = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyauthscheme") == 0) {
                ds = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyautodetect") == 0) {
                // Proxy Auto Detect uses Convert.ToBoolean, so the int 0 turns it off and any
                // nonzero int turns it on.
                this.p = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyexceptions") == 0) {
                dd = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxypassword") == 0) {
                du = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyport") == 0) {
                // Proxy Port, like Firewall Port, is converted without a range check.
                jwy = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyserver") == 0) {
                @do = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyssltype") == 0) {
                df = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "proxyuser") == 0) {
                dm = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "pseudocolumns") == 0) {
                dP = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "readonly") == 0) {
                g = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "rtk") == 0) {
                dI = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "scope") == 0) {
                da = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "sslservercert") == 0) {
                dH = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "tables") == 0) {
                dY = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "timeout") == 0) {
                jwz = Convert.ToInt32(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "useconnectionpooling") == 0) {
                C = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "userdefinedviews") == 0) {
                dl = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "usesandbox") == 0) {
                jxa = Convert.ToBoolean(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "verbosity") == 0) {
                // Verbosity is text, so an int 2 is stored as "2" and later read back as a string.
                dc = Convert.ToString(dxi);
                return true;
            }
            if (StringHelper.Compare(e, "views") == 0) {
                db = Convert.ToString(dxi);
                return true;
            }
            // No key matched, so nothing was converted or stored.
            return false;
        }

        /// <summary>
        /// Maps either accepted form of a setting name to its spaced display form, and returns the
        /// empty string for an unknown name. The result is the spelling that ResetSetting matches
        /// and GetSettingNames lists, so "PoolMaxSize" becomes "Pool Max Size". The tests mirror
        /// IsKnownSetting one for one, so any name for which IsKnownSetting returns true gets a
        /// non-empty result here.
        /// </summary>
        public override string GetCanonicalName(string e)
        {
            // Example: "ArchiveMode" and "Archive Mode" both return "Archive Mode".
            if ((StringHelper.Compare(e, "ArchiveMode") == 0) || (StringHelper.Compare(e, "Archive Mode") == 0)) {
                return "Archive Mode";
            }
            if ((StringHelper.Compare(e, "AutoCache") == 0) || (StringHelper.Compare(e, "Auto Cache") == 0)) {
                return "Auto Cache";
            }
            if ((StringHelper.Compare(e, "BatchSize") == 0) || (StringHelper.Compare(e, "Batch Size") == 0)) {
                return "Batch Size";
            }
            if ((StringHelper.Compare(e, "BrowsableSchemas") == 0) || (StringHelper.Compare(e, "Browsable Schemas") == 0)) {
                return "Browsable Schemas";
            }
            if ((StringHelper.Compare(e, "CacheConnection") == 0) || (StringHelper.Compare(e, "Cache Connection") == 0)) {
                return "Cache Connection";
            }
            if ((StringHelper.Compare(e, "CacheLocation") == 0) || (StringHelper.Compare(e, "Cache Location") == 0)) {
                return "Cache Location";
            }
            if ((StringHelper.Compare(e, "CacheMetadata") == 0) || (StringHelper.Compare(e, "Cache Metadata") == 0)) {
                return "Cache Metadata";
            }
            if ((StringHelper.Compare(e, "CacheProvider") == 0) || (StringHelper.Compare(e, "Cache Provider") == 0)) {
                return "Cache Provider";
            }
            if ((StringHelper.Compare(e, "CacheTolerance") == 0) || (StringHelper.Compare(e, "Cache Tolerance") == 0)) {
                return "Cache Tolerance";
            }
            // Callback URL keeps URL in capitals in both forms.
            if ((StringHelper.Compare(e, "CallbackURL") == 0) || (StringHelper.Compare(e, "Callback URL") == 0)) {
                return "Callback URL";
            }
            if ((StringHelper.Compare(e, "CompanyId") == 0) || (StringHelper.Compare(e, "Company Id") == 0)) {
                return "Company Id";
            }
            if ((StringHelper.Compare(e, "ConnectionLifeTime") == 0) || (StringHelper.Compare(e, "Connection Life Time") == 0)) {
                return "Connection Life Time";
            }
            if ((StringHelper.Compare(e, "CountryCode") == 0) || (StringHelper.Compare(e, "Country Code") == 0)) {
                return "Country Code";
            }
            if ((StringHelper.Compare(e, "FirewallPassword") == 0) || (StringHelper.Compare(e, "Firewall Password") == 0)) {
                return "Firewall Password";
            }
            if ((StringHelper.Compare(e, "FirewallPort") == 0) || (StringHelper.Compare(e, "Firewall Port") == 0)) {
                return "Firewall Port";
            }
            if ((StringHelper.Compare(e, "FirewallServer") == 0) || (StringHelper.Compare(e, "Firewall Server") == 0)) {
                return "Firewall Server";
            }
            if ((StringHelper.Compare(e, "FirewallType") == 0) || (StringHelper.Compare(e, "Firewall Type") == 0)) {
                return "Firewall Type";
            }
            if ((StringHelper.Compare(e, "FirewallUser") == 0) || (StringHelper.Compare(e, "Firewall User") == 0)) {
                return "Firewall User";
            }
            if ((StringHelper.Compare(e, "HideLineTotals") == 0) || (StringHelper.Compare(e, "Hide Line Totals") == 0)) {
                return "Hide Line Totals";
            }
            if ((StringHelper.Compare(e, "IncludeCustomFields") == 0) || (StringHelper.Compare(e, "Include Custom Fields") == 0)) {
                return "Include Custom Fields";
            }
            if ((StringHelper.Compare(e, "InitiateOAuth") == 0) || (StringHelper.Compare(e, "Initiate OAuth") == 0)) {
                return "Initiate OAuth";
            }
            // Single-word names are returned unchanged.
            if ((StringHelper.Compare(e, "Location") == 0) || (StringHelper.Compare(e, "Location") == 0)) {
                return "Location";
            }
            if ((StringHelper.Compare(e, "Logfile") == 0) || (StringHelper.Compare(e, "Logfile") == 0)) {
                return "Logfile";
            }
            if ((StringHelper.Compare(e, "LogModules") == 0) || (StringHelper.Compare(e, "Log Modules") == 0)) {
                return "Log Modules";
            }
            if ((StringHelper.Compare(e, "MaxLogFileCount") == 0) || (StringHelper.Compare(e, "Max Log File Count") == 0)) {
                return "Max Log File Count";
            }
            if ((StringHelper.Compare(e, "MaxLogFileSize") == 0) || (StringHelper.Compare(e, "Max Log File Size") == 0)) {
                return "Max Log File Size";
            }
            if ((StringHelper.Compare(e, "MaxRows") == 0) || (StringHelper.Compare(e, "Max Rows") == 0)) {
                return "Max Rows";
            }
            if ((StringHelper.Compare(e, "MinorVersion") == 0) || (StringHelper.Compare(e, "Minor Version") == 0)) {
                return "Minor Version";
            }
            if ((StringHelper.Compare(e, "OAuthAccessToken") == 0) || (StringHelper.Compare(e, "OAuth Access Token") == 0)) {
                return "OAuth Access Token";
            }
            if ((StringHelper.Compare(e, "OAuthClientId") == 0) || (StringHelper.Compare(e, "OAuth Client Id") == 0)) {
                return "OAuth Client Id";
            }
            if ((StringHelper.Compare(e, "OAuthClientSecret") == 0) || (StringHelper.Compare(e, "OAuth Client Secret") == 0)) {
                return "OAuth Client Secret";
            }
            if ((StringHelper.Compare(e, "OAuthExpiresIn") == 0) || (StringHelper.Compare(e, "OAuth Expires In") == 0)) {
                return "OAuth Expires In";
            }
            if ((StringHelper.Compare(e, "OAuthRefreshToken") == 0) || (StringHelper.Compare(e, "OAuth Refresh Token") == 0)) {
                return "OAuth Refresh Token";
            }
            if ((StringHelper.Compare(e, "OAuthSettingsLocation") == 0) || (StringHelper.Compare(e, "OAuth Settings Location") == 0)) {
                return "OAuth Settings Location";
            }
            if ((StringHelper.Compare(e, "OAuthTokenTimestamp") == 0) || (StringHelper.Compare(e, "OAuth Token Timestamp") == 0)) {
                return "OAuth Token Timestamp";
            }
            if ((StringHelper.Compare(e, "OAuthVerifier") == 0) || (StringHelper.Compare(e, "OAuth Verifier") == 0)) {
                return "OAuth Verifier";
            }
            if ((StringHelper.Compare(e, "Offline") == 0) || (StringHelper.Compare(e, "Offline") == 0)) {
                return "Offline";
            }
            if ((StringHelper.Compare(e, "Other") == 0) || (StringHelper.Compare(e, "Other") == 0)) {
                return "Other";
            }
            if ((StringHelper.Compare(e, "Pagesize") == 0) || (StringHelper.Compare(e, "Pagesize") == 0)) {
                return "Pagesize";
            }
            if ((StringHelper.Compare(e, "PoolIdleTimeout") == 0) || (StringHelper.Compare(e, "Pool Idle Timeout") == 0)) {
                return "Pool Idle Timeout";
            }
            if ((StringHelper.Compare(e, "PoolMaxSize") == 0) || (StringHelper.Compare(e, "Pool Max Size") == 0)) {
                return "Pool Max Size";
            }
            if ((StringHelper.Compare(e, "PoolMinSize") == 0) || (StringHelper.Compare(e, "Pool Min Size") == 0)) {
                return "Pool Min Size";
            }
            if ((StringHelper.Compare(e, "PoolWaitTime") == 0) || (StringHelper.Compare(e, "Pool Wait Time") == 0)) {
                return "Pool Wait Time";
            }
            if ((StringHelper.Compare(e, "ProxyAuthScheme") == 0) || (StringHelper.Compare(e, "Proxy Auth Scheme") == 0)) {
                return "Proxy Auth Scheme";
            }
            if ((StringHelper.Compare(e, "ProxyAutoDetect") == 0) || (StringHelper.Compare(e, "Proxy Auto Detect") == 0)) {
                return "Proxy Auto Detect";
            }
            if ((StringHelper.Compare(e, "ProxyExceptions") == 0) || (StringHelper.Compare(e, "Proxy Exceptions") == 0)) {
                return "Proxy Exceptions";
            }
            if ((StringHelper.Compare(e, "ProxyPassword") == 0) || (StringHelper.Compare(e, "Proxy Password") == 0)) {
                return "Proxy Password";
            }
            if ((StringHelper.Compare(e, "ProxyPort") == 0) || (StringHelper.Compare(e, "Proxy Port") == 0)) {
                return "Proxy Port";
            }
            if ((StringHelper.Compare(e, "ProxyServer") == 0) || (StringHelper.Compare(e, "Proxy Server") == 0)) {
                return "Proxy Server";
            }
            if ((StringHelper.Compare(e, "ProxySSLType") == 0) || (StringHelper.Compare(e, "Proxy SSL Type") == 0)) {
                return "Proxy SSL Type";
            }
            if ((StringHelper.Compare(e, "ProxyUser") == 0) || (StringHelper.Compare(e, "Proxy User") == 0)) {
                return "Proxy User";
            }
            if ((StringHelper.Compare(e, "PseudoColumns") == 0) || (StringHelper.Compare(e, "Pseudo Columns") == 0)) {
                return "Pseudo Columns";
            }
            if ((StringHelper.Compare(e, "Readonly") == 0) || (StringHelper.Compare(e, "Readonly") == 0)) {
                return "Readonly";
            }
            if ((StringHelper.Compare(e, "RTK") == 0) || (StringHelper.Compare(e, "RTK") == 0)) {
                return "RTK";
            }
            if ((StringHelper.Compare(e, "Scope") == 0) || (StringHelper.Compare(e, "Scope") == 0)) {
                return "Scope";
            }
            // The compact form is SSLServerCert and the display form is "SSL Server Cert".
            if ((StringHelper.Compare(e, "SSLServerCert") == 0) || (StringHelper.Compare(e, "SSL Server Cert") == 0)) {
                return "SSL Server Cert";
            }
            if ((StringHelper.Compare(e, "Tables") == 0) || (StringHelper.Compare(e, "Tables") == 0)) {
                return "Tables";
            }
            if ((StringHelper.Compare(e, "Timeout") == 0) || (StringHelper.Compare(e, "Timeout") == 0)) {
                return "Timeout";
            }
            if ((StringHelper.Compare(e, "UseConnectionPooling") == 0) || (StringHelper.Compare(e, "Use Connection Pooling") == 0)) {
                return "Use Connection Pooling";
            }
            if ((StringHelper.Compare(e, "UserDefinedViews") == 0) || (StringHelper.Compare(e, "User Defined Views") == 0)) {
                return "User Defined Views";
            }
            if ((StringHelper.Compare(e, "UseSandbox") == 0) || (StringHelper.Compare(e, "Use Sandbox") == 0)) {
                return "Use Sandbox";
            }
            if ((StringHelper.Compare(e, "Verbosity") == 0) || (StringHelper.Compare(e, "Verbosity") == 0)) {
                return "Verbosity";
            }
            if ((StringHelper.Compare(e, "Views") == 0) || (StringHelper.Compare(e, "Views") == 0)) {
                return "Views";
            }
            // The empty string, not null, marks an unknown name, so callers testing for a match
            // should check for the empty string.
            return "";
        }

        /// <summary>
        /// Adds an entry to the table for each setting it does not already contain, using this
        /// object's current field values. Entries already present are left as they are, so calling
        /// this twice, or after the table has been filled, changes nothing that was already set.
        /// The key tested and the key written both go through ValueHelper.ToLower.
        /// </summary>
        public override void AddMissingSettings(AttributeTable e)
        {
            // Each key is built from the compact PascalCase name through ValueHelper.ToLower, both
            // for the ContainsKey test and for Put, so the two calls use the same key.
            if (!e.ContainsKey(ValueHelper.ToLower("ArchiveMode"))) {
                // A bool is written through bool.ToString, giving "True" or "False" with a capital
                // first letter.
                e.Put(ValueHelper.ToLower("ArchiveMode"), this.E.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("AutoCache"))) {
                e.Put(ValueHelper.ToLower("AutoCache"), Y.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("BatchSize"))) {
                // Ints are written as decimal text, so a Batch Size of 0 becomes "0".
                e.Put(ValueHelper.ToLower("BatchSize"), this.f.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("BrowsableSchemas"))) {
                e.Put(ValueHelper.ToLower("BrowsableSchemas"), this.s.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CacheConnection"))) {
                e.Put(ValueHelper.ToLower("CacheConnection"), d.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CacheLocation"))) {
                e.Put(ValueHelper.ToLower("CacheLocation"), this.u.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CacheMetadata"))) {
                e.Put(ValueHelper.ToLower("CacheMetadata"), this.D.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CacheProvider"))) {
                e.Put(ValueHelper.ToLower("CacheProvider"), o.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CacheTolerance"))) {
                // After ResetDefaults this puts "600"; if the table already had an entry for this
                // key, that entry is kept instead.
                e.Put(ValueHelper.ToLower("CacheTolerance"), I.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CallbackURL"))) {
                e.Put(ValueHelper.ToLower("CallbackURL"), jwp.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CompanyId"))) {
                e.Put(ValueHelper.ToLower("CompanyId"), m.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ConnectionLifeTime"))) {
                e.Put(ValueHelper.ToLower("ConnectionLifeTime"), this.x.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("CountryCode"))) {
                e.Put(ValueHelper.ToLower("CountryCode"), P.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("FirewallPassword"))) {
                e.Put(ValueHelper.ToLower("FirewallPassword"), jwq.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("FirewallPort"))) {
                e.Put(ValueHelper.ToLower("FirewallPort"), v.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("FirewallServer"))) {
                e.Put(ValueHelper.ToLower("FirewallServer"), a.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("FirewallType"))) {
                e.Put(ValueHelper.ToLower("FirewallType"), H.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("FirewallUser"))) {
                e.Put(ValueHelper.ToLower("FirewallUser"), jwr.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("HideLineTotals"))) {
                e.Put(ValueHelper.ToLower("HideLineTotals"), K.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("IncludeCustomFields"))) {
                e.Put(ValueHelper.ToLower("IncludeCustomFields"), S.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("InitiateOAuth"))) {
                e.Put(ValueHelper.ToLower("InitiateOAuth"), l.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Location"))) {
                // Location here is the schema path field, written under the key derived from
                // "Location".
                e.Put(ValueHelper.ToLower("Location"), this.c.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Logfile"))) {
                e.Put(ValueHelper.ToLower("Logfile"), b.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("LogModules"))) {
                e.Put(ValueHelper.ToLower("LogModules"), V.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("MaxLogFileCount"))) {
                // Negative defaults are written with their sign, so -1 becomes "-1".
                e.Put(ValueHelper.ToLower("MaxLogFileCount"), jws.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("MaxLogFileSize"))) {
                // Max Log File Size is already text, so its unit, such as "100MB", goes into the
                // table unchanged.
                e.Put(ValueHelper.ToLower("MaxLogFileSize"), this.R.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("MaxRows"))) {
                e.Put(ValueHelper.ToLower("MaxRows"), jwt.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("MinorVersion"))) {
                e.Put(ValueHelper.ToLower("MinorVersion"), N.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthAccessToken"))) {
                e.Put(ValueHelper.ToLower("OAuthAccessToken"), T.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthClientId"))) {
                e.Put(ValueHelper.ToLower("OAuthClientId"), G.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthClientSecret"))) {
                e.Put(ValueHelper.ToLower("OAuthClientSecret"), X.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthExpiresIn"))) {
                e.Put(ValueHelper.ToLower("OAuthExpiresIn"), this.k.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthRefreshToken"))) {
                e.Put(ValueHelper.ToLower("OAuthRefreshToken"), w.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthSettingsLocation"))) {
                // Paths are written with %APPDATA% still unexpanded.
                e.Put(ValueHelper.ToLower("OAuthSettingsLocation"), Q.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthTokenTimestamp"))) {
                e.Put(ValueHelper.ToLower("OAuthTokenTimestamp"), jwu.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("OAuthVerifier"))) {
                e.Put(ValueHelper.ToLower("OAuthVerifier"), this.j.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Offline"))) {
                e.Put(ValueHelper.ToLower("Offline"), q.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Other"))) {
                e.Put(ValueHelper.ToLower("Other"), z.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Pagesize"))) {
                // The key for Pagesize comes from the single word "Pagesize".
                e.Put(ValueHelper.ToLower("Pagesize"), jwv.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("PoolIdleTimeout"))) {
                e.Put(ValueHelper.ToLower("PoolIdleTimeout"), this.O.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("PoolMaxSize"))) {
                e.Put(ValueHelper.ToLower("PoolMaxSize"), jww.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("PoolMinSize"))) {
                e.Put(ValueHelper.ToLower("PoolMinSize"), jwx.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("PoolWaitTime"))) {
                e.Put(ValueHelper.ToLower("PoolWaitTime"), L.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyAuthScheme"))) {
                e.Put(ValueHelper.ToLower("ProxyAuthScheme"), ds.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyAutoDetect"))) {
                e.Put(ValueHelper.ToLower("ProxyAutoDetect"), this.p.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyExceptions"))) {
                e.Put(ValueHelper.ToLower("ProxyExceptions"), dd.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyPassword"))) {
                e.Put(ValueHelper.ToLower("ProxyPassword"), du.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyPort"))) {
                e.Put(ValueHelper.ToLower("ProxyPort"), jwy.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyServer"))) {
                e.Put(ValueHelper.ToLower("ProxyServer"), @do.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxySSLType"))) {
                e.Put(ValueHelper.ToLower("ProxySSLType"), df.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("ProxyUser"))) {
                e.Put(ValueHelper.ToLower("ProxyUser"), dm.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("PseudoColumns"))) {
                e.Put(ValueHelper.ToLower("PseudoColumns"), dP.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Readonly"))) {
                e.Put(ValueHelper.ToLower("Readonly"), g.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("RTK"))) {
                e.Put(ValueHelper.ToLower("RTK"), dI.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Scope"))) {
                e.Put(ValueHelper.ToLower("Scope"), da.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("SSLServerCert"))) {
                e.Put(ValueHelper.ToLower("SSLServerCert"), dH.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Tables"))) {
                e.Put(ValueHelper.ToLower("Tables"), dY.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Timeout"))) {
                e.Put(ValueHelper.ToLower("Timeout"), jwz.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("UseConnectionPooling"))) {
                e.Put(ValueHelper.ToLower("UseConnectionPooling"), C.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("UserDefinedViews"))) {
                e.Put(ValueHelper.ToLower("UserDefinedViews"), dl.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("UseSandbox"))) {
                e.Put(ValueHelper.ToLower("UseSandbox"), jxa.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Verbosity"))) {
                // After a reset, Verbosity is written as "1", the same characters an int 1 would
                // give, so the table does not record which type the field has.
                e.Put(ValueHelper.ToLower("Verbosity"), dc.ToString());
            }
            if (!e.ContainsKey(ValueHelper.ToLower("Views"))) {
                // Last of the checks. The method only adds entries and returns nothing, so the
                // caller sees the additions only through the table it passed in.
                e.Put(ValueHelper.ToLower("Views"), db.ToString());
            }
        }
    }
}
