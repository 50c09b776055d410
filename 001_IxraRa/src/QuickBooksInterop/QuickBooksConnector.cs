/*
 * Builds qbXML or qbposXML request envelopes and sends them through a QbSessionManager backend.
 * The target is one of three: a local request processor, a Remote Connector URL, or a post URL
 * used when QBOE session or connection tickets are present. A raw connection string is first
 * normalised by SetConnectionString so every value is double-quoted. ParseConnectionString then
 * splits it into name/value pairs and fills the connection fields, and sending reparses it before
 * each request. For a local Remote Connector, static helpers read values under
 * SOFTWARE\RemoteConnector and start the service by running its executable. Replies starting with
 * "Error:" and status codes are turned into QbStatusException codes, while warnings and status go
 * out through the optional Listener.
 */
using System;
using System.Globalization;
using QuickBooksInterop;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace QuickBooksInterop
{
    /// <summary>
    /// Extends ConnectionListener and overrides FireError and HandleSpecialField. Connection
    /// settings live in this object, and the transport calls are delegated to the backend it
    /// creates in its constructor.
    /// </summary>
    internal class QuickBooksConnector : ConnectionListener
    {
        /// <summary>
        /// Receives warnings, errors, status and SSL events; every Raise method and FireError
        /// silently does nothing while this is null.
        /// </summary>
        public IConfigurable Listener;

        /// <summary>
        /// Defaults to "Unnamed Application", and ParseConnectionString restores that default when
        /// applicationname is missing or empty.
        /// </summary>
        private string applicationName;
        private string applicationId;
        /// <summary>
        /// Compared with the file QuickBooks reports as open in IsCompanyFileChanged, after both
        /// have '/' turned into '\'.
        /// </summary>
        private string companyFile;
        /// <summary>
        /// Set from qbconnectionmode: 1 for singleusermode, 2 for multiusermode, 3 for dontcare;
        /// the constructor starts at 3.
        /// </summary>
        private int connectionMode;
        /// <summary>
        /// When empty, no newMessageSetID attribute is written and ResetMessageSetId keeps it
        /// empty; otherwise it holds an id from NewMessageSetId.
        /// </summary>
        protected internal string messageSetId;

        /// <summary>
        /// An empty value routes requests to SendQbRequest; a non-empty one routes them to
        /// SendRemoteRequest. A local connection overwrites it with a localhost URL.
        /// </summary>
        public string connectionUrl;

        /// <summary>
        /// Passed with password to SendRemoteRequest; a local connection replaces both with
        /// "\localuser\" and the LocalAuth registry value.
        /// </summary>
        private string user;
        private string password;
        /// <summary>
        /// Owns the transport and the POS settings; IsQbpos and many special fields read or write
        /// its state directly.
        /// </summary>
        public QbSessionManager backend;

        #region DllImport

        // LONG WINAPI RegOpenKeyEx(
        // HKEY hKey,                               // handle to open key
        // LPCTSTR lpSubKey,                        // name of subkey to open
        // DWORD ulOptions,                         // reserved
        // REGSAM samDesired,                       // security access mask
        // PHKEY phkResult                          // handle to open key
        // );

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern int RegOpenKeyEx(
            UIntPtr hKey, string lpSubKey, int ulOptions, int samDesired, out UIntPtr phkResult);

        // LONG WINAPI RegCloseKey(
        // HKEY hKey                                // handle to key to close
        // );

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern int RegCloseKey(UIntPtr hKey);

        // LONG WINAPI RegQueryValueEx(
        //  HKEY hKey,                               // handle to key to query
        //  LPTSTR lpValueName,                      // value name
        //  LPDWORD lpReserved,                      // reserved
        //  LPDWORD lpType,                          // type buffer
        //  LPBYTE lpData,                           // data buffer
        //  LPDWORD lpcbData                         // size of data buffer
        // );

        [DllImport("advapi32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern uint RegQueryValueEx(
            UIntPtr hKey, string lpValueName,
            int lpReserved, ref RegistryValueKind lpType,
            IntPtr lpData, ref int lpcbData);

        /// <summary>
        /// Used only by IsOS64Bit to learn whether this process runs under WOW64.
        /// </summary>
        [DllImport("kernel32.dll")]
        private static extern bool IsWow64Process([In] IntPtr hProcess, [Out] out bool wow64Process);

        #endregion

        /// <summary>
        /// Predefined hive handle values that RegOpenKeyEx accepts as its root key.
        /// </summary>
        private const uint HKEY_CURRENT_USER = 0x80000001;

        private const uint HKEY_LOCAL_MACHINE = 0x80000002;

        /// <summary>
        /// Wrapped once in UIntPtr so QueryRegistryValue can pass either hive straight to
        /// RegOpenKeyEx.
        /// </summary>
        private static UIntPtr hkeyLocalMachine = new UIntPtr(HKEY_LOCAL_MACHINE);

        private static UIntPtr hkeyCurrentUser = new UIntPtr(HKEY_CURRENT_USER);

        /// <summary>
        /// Access flag asking for the 64-bit registry view, so a 32-bit process under WOW64 reads
        /// the native key rather than the redirected one.
        /// </summary>
        private const int KEY_WOW64_64KEY = 0x0100;

        private const int KEY_QUERY_VALUE = 0x0001;

        /// <summary>
        /// Query-only access combined with the 64-bit view, used as samDesired when opening
        /// SOFTWARE\RemoteConnector.
        /// </summary>
        private static int registryAccess = KEY_QUERY_VALUE | KEY_WOW64_64KEY;

        /// <summary>
        /// Registry API calls return 0 on success; any other result is treated as failure.
        /// </summary>
        private static int errorSuccess = 0;

        /// <summary>
        /// Static, so every connector instance shares one counter; NewMessageSetId keeps it within
        /// 1 to 9999.
        /// </summary>
        protected internal static int messageIdCounter = 0;

        #region OpenRegistryKey, CloseRegistryKey, QueryRegistryValue

        /// <summary>
        /// Returns the WOW64 flag of the current process. It is true only when the IsWow64Process
        /// call succeeds and reports WOW64. Older OS versions, which fail the version check, return
        /// false without calling the API. A true result makes QueryRegistryValue use the native
        /// 64-bit registry view.
        /// </summary>
        private static bool IsOS64Bit()
        {
            if ((Environment.OSVersion.Version.Major == 5 && Environment.OSVersion.Version.Minor >= 1)
                 || Environment.OSVersion.Version.Major >= 6)
            {
                // The Process object is disposed after its handle has been passed to
                // IsWow64Process.
                using (System.Diagnostics.Process p = System.Diagnostics.Process.GetCurrentProcess())
                {
                    bool retVal;

                    // BOOL WINAPI IsWow64Process(
                    //  __in   HANDLE hProcess,
                    //  __out  PBOOL Wow64Process
                    // );

                    if (!IsWow64Process(p.Handle, out retVal))
                    {
                        // A failed call counts as not 64-bit, so QueryRegistryValue falls back to
                        // the managed Registry path.
                        return false;
                    }

                    // If the process is running under WOW64 on an Intel64 or x64 processor, 
                    // IsWow64Process returns true. If the process is running under 32-bit Windows, 
                    // IsWow64Process returns false. 

                    return retVal;
                }
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Runs the specified executable file with the supplied arguments in a process with no user interface and waits for the process to finish. 
        /// </summary>
        /// <param name="executable">The name of an executable file.</param>
        /// <param name="arguments">One or more arguments to supply to the executable file.</param>
        /// <param name="results">The results. (This should be empty if non-null.) On return, contains 3 strings: 1. the stdout output; 2. the stderr output; and 3. the exception message, in the case of an exception.</param>
        /// <returns>True if the command executed successfully (exit code 0). False otherwise (including on exception).</returns>
        private static bool RunSimpleProcessWithWait(string executable, string arguments, string[] results)
        {
            // Created outside the try so the finally block can always kill and close it, whether
            // Start or reading failed.
            System.Diagnostics.Process proc = new System.Diagnostics.Process();

            try
            {
                proc.StartInfo.FileName = executable;
                proc.StartInfo.Arguments = arguments;
                proc.StartInfo.CreateNoWindow = true;
                proc.StartInfo.UseShellExecute = false;
                proc.StartInfo.RedirectStandardOutput = true;
                proc.StartInfo.RedirectStandardError = true;

                // With UseShellExecute off and both streams redirected, the output can be read
                // here and the child shows no console window.
                proc.Start();

                // Both streams are read to the end before waiting, so WaitForExit runs only after
                // the child has closed its output.
                results[0] = proc.StandardOutput.ReadToEnd();
                results[1] = proc.StandardError.ReadToEnd();

                proc.WaitForExit();

                // Only exit code 0 counts as success; results[2] stays unset on this path.
                return (proc.ExitCode == 0);
            }
            catch (Exception ex)
            {
                // The exception text goes into the third slot, which callers prefer over stderr
                // and stdout when building their error message.
                results[2] = ex.Message;
                return false;
            }
            finally
            {
                // Kill is attempted in every case and its exception is swallowed; after a normal
                // exit it fails harmlessly, and after an exception it stops a child that may still
                // be running.
                try
                {
                    proc.Kill();
                }
                catch (Exception)
                {
                }
                proc.Close();
            }
        }

        /// <summary>
        /// Resolves the Remote Connector executable from the Path registry value. A read failure, a
        /// null or empty value, or a path with no file on disk each end in an EngineException with
        /// code 0.
        /// </summary>
        private static string GetRemoteConnectorServicePath(bool useHkcu)
        {
            string retVal = "";

            try
            {
                // A value stored as DWORD fails this cast, and the catch below wraps that as a
                // registry failure.
                retVal = (string)QueryRegistryValue(useHkcu, "Path");
            }
            catch (Exception ex)
            {
                throw new EngineException(0, "Failed to get the path of Remote Connector Service from the registry: " + ex.Message);
            }

            // QueryRegistryValue returns null when the key or value is missing, which is reported
            // here.
            if (string.IsNullOrEmpty(retVal))
            {
                throw new EngineException(0, "Failed to get the path of Remote Connector Service from the registry.");
            }

            if (!System.IO.File.Exists(retVal))
            {
                throw new EngineException(0, "Remote Connector service cannot be found at \"" + retVal + "\".");
            }

            return retVal;
        }

        /// <summary>
        /// Runs the service executable with "/service state" and reduces its output to a lowercase
        /// state word. For example, output "Service state: Started." gives "started". StartService
        /// compares the result against "started" and "stopped".
        /// </summary>
        private static string GetRemoteConnectorServiceState(bool useHkcu, string serviceExePath)
        {
            // A null path is resolved from the registry, so callers that already have the path can
            // skip a second lookup.
            if (serviceExePath == null)
                serviceExePath = GetRemoteConnectorServicePath(useHkcu);

            string[] results = new string[3];

            if (!RunSimpleProcessWithWait(serviceExePath, "/service state", results))
            {
                // The error text is taken from the first non-empty of the exception message,
                // stderr and stdout.
                string err = results[2];
                if (string.IsNullOrEmpty(err))
                    err = results[1];
                if (string.IsNullOrEmpty(err))
                    err = results[0];
                throw new EngineException(0, "Failed to check state of Remote Connector: " + err);
            }

            string retVal = results[0];

            // The word is taken between the last ':' and the last '.'. Output missing either
            // character is returned unchanged and will match neither state StartService expects.
            if (!string.IsNullOrEmpty(retVal) && retVal.LastIndexOf(":", StringComparison.Ordinal) > 0 && retVal.LastIndexOf(".", StringComparison.Ordinal) > 0)
            {
                int colon = retVal.LastIndexOf(":", StringComparison.Ordinal);
                int dot = retVal.LastIndexOf(".", StringComparison.Ordinal);
                retVal = retVal.Substring(colon + 1, dot - colon - 1);
                retVal = retVal.Trim().ToLower();
            }

            return retVal;
        }

        /// <summary>
        /// Reads one value under SOFTWARE\RemoteConnector. Under WOW64 it uses the native API with
        /// the 64-bit view, against HKCU or HKLM as useHkcu selects. Otherwise it uses
        /// Registry.LocalMachine whatever useHkcu is. The result is a string, a boxed int, or null.
        /// </summary>
        private static object QueryRegistryValue(bool useHkcu, string valueName)
        {
            try
            {
                if (IsOS64Bit())
                {
                    int samDesired = registryAccess;
                    UIntPtr hKey = UIntPtr.Zero;
                    RegistryValueKind type = RegistryValueKind.Unknown;
                    // The buffer holds 128 bytes; cbData tells RegQueryValueEx the size and
                    // receives the number of bytes written.
                    int cbData = 128;
                    byte[] outBuf = new byte[128];
                    // The array is pinned so its address stays valid while native code writes into
                    // it.
                    System.Runtime.InteropServices.GCHandle gch = System.Runtime.InteropServices.GCHandle.Alloc(outBuf, System.Runtime.InteropServices.GCHandleType.Pinned);
                    IntPtr ptr = gch.AddrOfPinnedObject();

                    try
                    {
                        if (RegOpenKeyEx(useHkcu ? hkeyCurrentUser : hkeyLocalMachine, @"SOFTWARE\RemoteConnector", 0, samDesired, out hKey) != errorSuccess)
                        {
                            throw new Exception("Failed to invoke 'RegOpenKeyEx'.");
                        }

                        if (RegQueryValueEx(hKey, valueName, 0, ref type, ptr, ref cbData) != errorSuccess)
                        {
                            throw new Exception("Failed to invoke 'RegQueryValueEx'.");
                        }

                        // Only REG_SZ and REG_DWORD are converted; any other type leaves the block
                        // and the method returns null.
                        if (type == RegistryValueKind.String)
                            return Marshal.PtrToStringAuto(ptr);
                        else if (type == RegistryValueKind.DWord)
                            return Marshal.PtrToStructure(ptr, typeof(int));
                    }
                    catch (Exception)
                    {
                        // Suppress exception.
                    }
                    finally
                    {
                        // The key is closed only if RegOpenKeyEx actually produced a handle.
                        if (hKey != UIntPtr.Zero)
                        RegCloseKey(hKey);

                        // Unpinning in finally runs on every exit, including the early returns
                        // above.
                        if (gch.IsAllocated)
                            gch.Free();
                    }
                }
                else
                {
                    // Opened read-only; a missing key leaves key null and the method returns null.
                    RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\RemoteConnector", false);
                    if (key != null)
                        return key.GetValue(valueName);
                }
            }
            catch (Exception ex)
            {
                // Wraps exceptions from the managed path and from IsOS64Bit, naming the value that
                // failed.
                throw new EngineException(0, @"Failed to read 'SOFTWARE\RemoteConnector\" + valueName + @"' value from the registry (error: " + ex.Message + ").");
            }

            return null;
        }

        /// <summary>
        /// The LocalAuth value becomes the password for the local connection; a missing or empty
        /// value throws an EngineException.
        /// </summary>
        public static string GetLocalAuth(bool useHkcu)
        {
            string retVal = (string)QueryRegistryValue(useHkcu, "LocalAuth");

            if (string.IsNullOrEmpty(retVal))
                throw new EngineException(0, @"Failed to read 'SOFTWARE\RemoteConnector\LocalAuth' value from the registry.");

            return retVal;
        }

        /// <summary>
        /// Expects Port as a DWORD; negative numbers are rejected with an EngineException.
        /// </summary>
        public static int GetPort(bool useHkcu)
        {
            int retVal = (int)QueryRegistryValue(useHkcu, "Port");

            if (retVal < 0)
                throw new EngineException(0, @"Failed to read 'SOFTWARE\RemoteConnector\Port' value from the registry.");

            return retVal;
        }

        /// <summary>
        /// Any non-zero SSLEnabled DWORD means SSL, which makes ParseConnectionString build an
        /// https localhost URL.
        /// </summary>
        public static bool IsSslEnabled(bool useHkcu)
        {
            int retVal = (Int32)QueryRegistryValue(useHkcu, "SSLEnabled");

            return retVal != 0;
        }

        /// <summary>
        /// Ensures the Remote Connector service is running before a local connection is used. It
        /// returns at once when the service is already started. Any state other than "stopped" is
        /// an error. A stopped service is started with "/service start" and then polled.
        /// </summary>
        public static void StartService(bool useHkcu)
        {
            string serviceExePath = GetRemoteConnectorServicePath(useHkcu);

            string state = GetRemoteConnectorServiceState(useHkcu, serviceExePath);

            // The exact lowercase word produced by GetRemoteConnectorServiceState is compared
            // here.
            if (state.Equals("started"))
                return;

            if (!state.Equals("stopped"))
            {
                throw new EngineException(0, "Remote Connector Windows service is not started (State: " + state + ").");
            }

            string[] results = new string[3];
            if (!RunSimpleProcessWithWait(serviceExePath, "/service start", results))
            {
                string err = results[2];
                if (string.IsNullOrEmpty(err))
                    err = results[1];
                if (string.IsNullOrEmpty(err))
                    err = results[0];
                throw new EngineException(0, "Failed to start Remote Connector Windows service: " + err);
            }

            // Up to five checks, with a one-second sleep after each miss, so the method gives up
            // after about five seconds and reports the last state it saw.
            for (int i = 0; i < 5; i++)
            {
                state = GetRemoteConnectorServiceState(useHkcu, serviceExePath);

                if (state.Equals("started"))
                    return;

                System.Threading.Thread.Sleep(1000);
            }

            throw new EngineException(0, "Remote Connector Windows service is not started (State: " + state + ").");
        }

        #endregion

        /// <summary>
        /// The product name prefixes element names, as in QBXMLMsgsRq or QBPOSXMLMsgsRq, and
        /// selects the response paths read later.
        /// </summary>
        public String GetProductName()
        {
            if (!IsQbpos())
                return "QBXML";

            else
                return "QBPOSXML";
        }

        /// <summary>
        /// Returns the XML prolog and opening root element for the current qbXmlVersion. When QBOE
        /// tickets are present and the version is below 2.0, it first raises qbXmlVersion to "2.0",
        /// which changes the stored version.
        /// </summary>
        private String GetXmlHeader() {
            if ( HasConnectionInfo() )
                if ( !IsVersionSupported ( "2.0" ) )
                    qbXmlVersion = "2.0";

            // Versions 1.0 and 1.1 use a DOCTYPE line, while 2.0 and CA2.0 use a qbxml processing
            // instruction with the version as stored.
            if ( !IsQbpos() ) {
                if ( qbXmlVersion.Equals ( "1.0" ) )
                    return "<?xml version=\"1.0\" ?>\n<!DOCTYPE QBXML PUBLIC \"-//INTUIT//DTD QBXML QBD 1.0//EN\" >\n<QBXML>";

                else if ( qbXmlVersion.Equals ( "1.1" ) )
                    return "<?xml version=\"1.0\" ?>\n<!DOCTYPE QBXML PUBLIC \"-//INTUIT//DTD QBXML QBD 1.1//EN\" >\n<QBXML>";

                else if ( qbXmlVersion.Equals ( "2.0" ) )
                    return "<?xml version=\"1.0\" ?>\n<?qbxml version=\"2.0\"?>\n<QBXML>";

                else if ( qbXmlVersion.Equals ( "CA2.0" ) )
                    return "<?xml version=\"1.0\" ?>\n<?qbxml version=\"CA2.0\"?>\n<QBXML>";

                else {
                    // IsVersionCompatible("3.1") is true when the version, without a regional
                    // prefix, is at most 3.1; such versions keep their prefix in the header.
                    bool compatible;
                    compatible = IsVersionCompatible ( "3.1" );
                    if ( compatible )
                    	return "<?xml version=\"1.0\" ?>\n<?qbxml version=\"" + qbXmlVersion + "\"?>\n<QBXML>";

                    else if ( qbXmlVersion.StartsWith ( "CA", StringComparison.Ordinal ) || qbXmlVersion.StartsWith ( "OZ", StringComparison.Ordinal ) || qbXmlVersion.StartsWith ( "AU", StringComparison.Ordinal ) || qbXmlVersion.StartsWith ( "UK", StringComparison.Ordinal ) )
                        return "<?xml version=\"1.0\" ?>\n<?qbxml version=\"" + StringUtil.SubstringFrom ( qbXmlVersion, 2 ) + "\"?>\n<QBXML>";

                    else
                        return "<?xml version=\"1.0\" ?>\n<?qbxml version=\"" + qbXmlVersion + "\"?>\n<QBXML>";
                }
            }

            else {
                // The POS header always uses the stored version in a qbposxml instruction, with no
                // special handling for 1.x or 2.0.
                return "<?xml version=\"1.0\" ?>\n<?qbposxml version=\"" + qbXmlVersion + "\"?>\n<QBPOSXML>";
            }
        }

        /// <summary>
        /// True when qbXmlVersion is at least the given version, compared with the prefix rules of
        /// IsVersionGreater.
        /// </summary>
        public bool IsVersionSupported ( String version )
        {
            return IsVersionGreater ( qbXmlVersion, version );
        }

        /// <summary>
        /// Decides whether the QBOE path is in use. It parses the connection string first if
        /// needed, and a parse failure counts as no connection info. It returns true when any of
        /// the three ticket fields is non-empty.
        /// </summary>
        public bool HasConnectionInfo()
        {
            if ( !connectionParsed ) {
                try {
                    EnsureConnectionParsed ( false );
                }
                catch ( Exception ) {
                    return false;
                }
            }

            return ( !sessionTicket.Equals ( "" ) || !connectionTicket.Equals ( "" ) || !finalSessionTicket.Equals ( "" ) );
        }

        /// <summary>
        /// Returns true when the current version is at most the requested one, comparing major and
        /// then minor. For example, current "3.0" with requested "3.1" gives true, and current
        /// "4.0" gives false. An empty request is always compatible.
        /// </summary>
        public bool IsVersionCompatible ( String version )
        {
            if ( version.Length == 0 )
                return true;

            int currentMajor, currentMinor, requestedMajor, requestedMinor;
            String current = qbXmlVersion;
            // A CA, OZ, AU or UK prefix is removed from either side independently, so "CA3.0"
            // compares as 3.0.
            if ( current.StartsWith ( "CA", StringComparison.Ordinal ) || current.StartsWith ( "OZ", StringComparison.Ordinal ) || current.StartsWith ( "AU", StringComparison.Ordinal ) || current.StartsWith ( "UK", StringComparison.Ordinal ) )
                current = StringUtil.SubstringFrom ( current, 2 );

            if ( version.StartsWith ( "CA", StringComparison.Ordinal ) || version.StartsWith ( "OZ", StringComparison.Ordinal ) || version.StartsWith ( "AU", StringComparison.Ordinal ) || version.StartsWith ( "UK", StringComparison.Ordinal ) )
                version = StringUtil.SubstringFrom ( version, 2 );

            // Any failure while splitting or parsing either version is treated as compatible.
            try {
            	int dot = current.IndexOf ( ".", StringComparison.Ordinal );
            	currentMajor = int.Parse ( StringUtil.Substring ( current, 0, dot ) );
            	currentMinor = int.Parse ( StringUtil.SubstringFrom ( current, dot+1 ) );
            	dot = version.IndexOf ( ".", StringComparison.Ordinal );
            	requestedMajor = int.Parse ( StringUtil.Substring ( version, 0, dot ) );
            	requestedMinor = int.Parse ( StringUtil.SubstringFrom ( version, dot+1 ) );
            }
            catch ( Exception ) {
                return true;
            }

            if ( currentMajor > requestedMajor )
                return false;

            if ( currentMajor == requestedMajor ) {
                if ( currentMinor > requestedMinor )
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Returns true when version is at least minimum. A prefixed minimum needs a prefixed
        /// version: "CA3.0" against "CA2.0" is true, but "3.0" against "CA2.0" is false. With an
        /// unprefixed minimum, the version's prefix is dropped, so "UK4.0" against "3.0" is true.
        /// </summary>
        public static bool IsVersionGreater ( String version, String minimum )
        {
            if ( minimum.Equals ( "" ) )
                return true;

            if ( minimum.StartsWith ( "CA", StringComparison.Ordinal ) || minimum.StartsWith ( "OZ", StringComparison.Ordinal ) || minimum.StartsWith ( "AU", StringComparison.Ordinal ) || minimum.StartsWith ( "UK", StringComparison.Ordinal ) ) {
                if ( version.StartsWith ( "CA", StringComparison.Ordinal ) || version.StartsWith ( "OZ", StringComparison.Ordinal ) || version.StartsWith ( "AU", StringComparison.Ordinal ) || version.StartsWith ( "UK", StringComparison.Ordinal ) ) {
                    version = StringUtil.SubstringFrom ( version, 2 );

                    minimum = StringUtil.SubstringFrom ( minimum, 2 );
                } else
                    return false;
            }

            if ( version.StartsWith ( "CA", StringComparison.Ordinal ) || version.StartsWith ( "OZ", StringComparison.Ordinal ) || version.StartsWith ( "AU", StringComparison.Ordinal ) || version.StartsWith ( "UK", StringComparison.Ordinal ) ) {
                version = StringUtil.SubstringFrom ( version, 2 );
            }

            // A version or minimum without a dot is never considered greater.
            if ( version.IndexOf ( ".", StringComparison.Ordinal ) == -1 || minimum.IndexOf ( ".", StringComparison.Ordinal ) == -1 )
                return false;

            int dot = version.IndexOf ( ".", StringComparison.Ordinal );
            if ( dot == -1 )
                return false;

            int versionMajor = int.Parse ( StringUtil.Substring ( version, 0, dot ) );
            int versionMinor = int.Parse ( StringUtil.SubstringFrom ( version, dot + 1 ) );
            dot = minimum.IndexOf ( ".", StringComparison.Ordinal );
            if ( dot == -1 )
                return false;

            int minimumMajor = int.Parse ( StringUtil.Substring ( minimum, 0, dot ) );
            int minimumMinor = int.Parse ( StringUtil.SubstringFrom ( minimum, dot + 1 ) );
            // A larger major wins outright; equal majors need the minor to be at least the
            // minimum's minor, so "3.0" against "3.0" is true.
            if ( versionMajor > minimumMajor )
                return true;

            if ( versionMajor == minimumMajor ) {
                if ( versionMinor >= minimumMinor )
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Mode -1 leaves messageSetId untouched, so the header carries the current newMessageSetID
        /// when one applies.
        /// </summary>
        protected internal String GetMessageHeader()
        {
            return BuildMessage ( -1 );
        }

        /// <summary>
        /// Builds a request header from the XML prolog, a signon ticket block when a final QBOE
        /// ticket exists, and the opening messages element. Mode 3 blanks messageSetId for the
        /// duration, so the opening element carries no newMessageSetID.
        /// </summary>
        protected internal String BuildMessage ( int mode )
        {
            // Emptiness is captured before mode 3 blanks the id, so the finally block knows
            // whether to restore one.
            bool messageSetIdEmpty = GetMessageSetId().Equals ( "" );
            if ( mode == 3 )
                SetMessageSetId ( "" );

            try {
                String header = GetXmlHeader();
                if ( !connectionParsed )
                    EnsureConnectionParsed ( false );

                if ( !finalSessionTicket.Equals ( "" ) )
                    header += GetSignonTicketRequest();

                header += GetMessagesRequestStart();
                return header;
            }
            finally {
                // ResetMessageSetId only regenerates a non-empty id, so "*" is set first to force
                // a fresh id. This runs even when building the header throws.
                if ( mode == 3 && !messageSetIdEmpty ) {
                    SetMessageSetId ( "*" );
                    ResetMessageSetId();
                }
            }
        }

        /// <summary>
        /// Closes the messages element and root that BuildMessage and GetXmlHeader opened, and
        /// matches them to POS mode.
        /// </summary>
        protected internal String GetMessageEnd()
        {
            if ( !IsQbpos() ) {
                return "</QBXMLMsgsRq></QBXML>";
            }
            else {
                return "</QBPOSXMLMsgsRq></QBPOSXML>";
            }
        }

        public void SetDebugTrace ( bool value )
        {
            debugTrace = value;
        }

        public void SetEnforceMaxLength ( bool value )
        {
            enforceMaxLength = value;
        }

        public bool GetDebugTrace()
        {
            return debugTrace;
        }

        public bool GetEnforceMaxLength()
        {
            return enforceMaxLength;
        }

        /// <summary>
        /// POS mode is kept by the backend, so product names, headers and error handling all follow
        /// the backend's flag.
        /// </summary>
        public void SetQbposMode ( bool value )
        {
            backend.SetPosEnabled ( value );
        }

        public bool IsQbpos()
        {
            return backend.IsPosEnabled();
        }

        public void ReservedSetter ( String value )
        {
        }

        /// <summary>
        /// Reads the whole certificate file into sslCertificate, which is later passed to
        /// SendRemoteRequest. An IOException clears the certificate and becomes status 181.
        /// </summary>
        protected internal void LoadSslCertificate ( String fileName )
        {
            try {
                CertificateFileReader reader = new CertificateFileReader ( fileName );
                sslCertificate = new byte[reader.GetLength()];
                reader.Read ( sslCertificate, 0, sslCertificate.Length );
                reader.Close();
            }
            catch ( System.IO.IOException ) {
                sslCertificate = null;
                throw new QbStatusException ( 181, "Could not open certificate file." );
            }
        }

        /// <summary>
        /// Splits connectionString into parallel name and value lists and copies known names into
        /// fields. A '=' outside quotes ends a name, taken from the last start position, trimmed
        /// and lowercased. Each closing '"' ends a value. For example, ApplicationName="My App"
        /// CompanyFile="C:\a.qbw" gives the names applicationname and companyfile.
        /// </summary>
        public void ParseConnectionString()
        {
            ConnectionStringItems names = new ConnectionStringItems();
            ConnectionStringItems values = new ConnectionStringItems();
            try {
                byte[] chars = StringUtil.ToBytes ( connectionString );
                int start, i;
                bool inQuotes = false;
                // Only double quotes delimit values, which is why SetConnectionString rewrites
                // single-quoted values first.
                for ( i = start = 0; i < chars.Length; i++ ) {
                    switch ( ( char ) chars [ i ] ) {
                    case '=':
                        // An '=' inside quotes stays part of the value.
                        if ( inQuotes ) {
                            break;
                        }

                        names.Add ( StringUtil.GetPosString ( chars, start, i - start ).Trim().ToLower ( CultureInfo.InvariantCulture ) );
                        start = i + 1;
                        inQuotes = false;
                        break;
                    case '"':
                        if ( inQuotes ) {
                            // The value is only recorded on the closing quote; opening quotes just
                            // move start past themselves.
                            values.Add ( StringUtil.GetPosString ( chars, start, i - start ) );
                        }
                        start = i + 1;
                        inQuotes = !inQuotes;
                        break;
                    }
                }
                // Unquoted values upset the pairing. For example, timeout=30 x="y" yields two
                // names but one value and is rejected with 110.
                if ( names.GetCount() != values.GetCount() )
                    throw new QbStatusException ( 110, "Invalid value for QBConnectionString." );

                // Missing names read as "", so every field below is overwritten on each parse, not
                // merged.
                applicationName = GetItemValue ( names, values, "applicationname" );
                if ( applicationName.Equals ( "" ) )
                    applicationName = "Unnamed Application";

                applicationId = GetItemValue ( names, values, "applicationid" );
                companyFile = GetItemValue ( names, values, "companyfile" );
                connectionUrl = GetItemValue ( names, values, "url" );
                user = GetItemValue ( names, values, "user" );
                password = GetItemValue ( names, values, "password" );
                // Numeric items missing or not parseable as int become 0.
                timeout = GetItemInt ( names, values, "timeout" );
                delayAfterClose = GetItemInt ( names, values, "delayafterclose" );
                // userDs is set only when userds matches "true" through CompareIgnoreCase.
                userDs = CompareIgnoreCase ( GetItemValue ( names, values, "userds" ), "true") == 0;
                sessionTicket = GetItemValue ( names, values, "qboesessionticket" );
                finalSessionTicket = GetItemValue ( names, values, "qboefinalsessionticket" );
                connectionTicket = GetItemValue ( names, values, "qboeconnectionticket" );
                qboeLogin = GetItemValue ( names, values, "qboelogin" );
                firewallHost = GetItemValue ( names, values, "firewallhost" );
                firewallPassword = GetItemValue ( names, values, "firewallpassword" );
                firewallPort = GetItemInt ( names, values, "firewallport" );
                firewallType = GetItemInt ( names, values, "firewalltype" );
                firewallUser = GetItemValue ( names, values, "firewalluser" );
                proxyAuthorization = GetItemValue ( names, values, "proxyauthorization" );
                proxyPassword = GetItemValue ( names, values, "proxypassword" );
                proxyPort = GetItemInt ( names, values, "proxyport" );
                proxySsl = GetItemInt ( names, values, "proxyssl" );
                proxyServer = GetItemValue ( names, values, "proxyserver" );
                proxyUser = GetItemValue ( names, values, "proxyuser" );
                localHost = GetItemValue ( names, values, "localhost" );
                localPort = GetItemInt ( names, values, "localport" );
                // qbxmlversion overrides the stored version only when given, so the previous or
                // default "3.0" otherwise survives.
                String version = GetItemValue ( names, values, "qbxmlversion" );
                // Mode names are matched after lowercasing; an empty or unknown name leaves
                // connectionMode as it was.
                String mode = GetItemValue ( names, values, "qbconnectionmode" ).ToLower ( CultureInfo.InvariantCulture );
                if ( !version.Equals ( "" ) )
                    SetQbXmlVersion ( version );

                if ( mode.Equals ( "dontcare" ) )
                    SetConnectionMode ( 3 );

                else if ( mode.Equals ( "singleusermode" ) )
                    SetConnectionMode ( 1 );

                else if ( mode.Equals ( "multiusermode" ) )
                    SetConnectionMode ( 2 );

                if ( CompareIgnoreCase ( GetItemValue ( names, values, "uselocalconnection" ), "true" ) == 0 ) {
                    user = "\\localuser\\";
                    password = GetLocalAuth ( useHkcu );
                    connectionUrl = ( IsSslEnabled ( useHkcu ) ? "https://localhost:" : "http://localhost:" ) + GetPort ( useHkcu ).ToString();
                    StartService ( useHkcu );
                    useLocalConnection = true;
                }
                else {
                    useLocalConnection = false;
                }

                // Set only after every step above succeeded; any exception leaves it false so the
                // next use reparses.
                connectionParsed = true;
            }
            catch ( Exception ex ) {
                // EngineExceptions from the registry and service helpers pass through without
                // resetting fields; anything else resets core fields and becomes 110.
                if ( ex is EngineException )
                    throw ( EngineException ) ex;

                applicationName = "Unnamed Application";
                applicationId = "";
                companyFile = "";
                connectionUrl = "";
                delayAfterClose = 0;
                userDs = false;
                throw new QbStatusException ( 110, "Invalid value for QBConnectionString." );
            }
        }

        /// <summary>
        /// Index lookup in the names list selects the value at the same position, since both lists
        /// grow in step.
        /// </summary>
        private String GetItemValue ( ConnectionStringItems names, ConnectionStringItems values, String name )
        {
            int index = names.IndexOf ( name );
            if ( index == -1 )
                return "";

            return values.GetItem ( index );
        }

        /// <summary>
        /// Turns a missing, empty or non-numeric value into 0 instead of failing the whole parse.
        /// </summary>
        private int GetItemInt ( ConnectionStringItems names, ConnectionStringItems values, String name )
        {
            try {
                String value = GetItemValue ( names, values, name );
                return ( value.Length == 0 ) ? 0 : int.Parse ( value );
            }
            catch ( Exception ) {
                return 0;
            }
        }

        /// <summary>
        /// Reparses on every call without looking at connectionParsed; callers that want to skip
        /// work check that flag themselves.
        /// </summary>
        public void EnsureConnectionParsed ( bool force )
        {
            ParseConnectionString();
        }

        /// <summary>
        /// Strips the QBConnectionTicket item so a later SetConnectionString or reparse no longer
        /// sees a ticket.
        /// </summary>
        private void RemoveConnectionTicket()
        {
            RemoveConnectionStringItem ( "QBConnectionTicket" );
        }

        /// <summary>
        /// Replaces an item by removing it and appending it in double-quoted form. For example,
        /// ("QBOEFinalSessionTicket", "abc") appends QBOEFinalSessionTicket="abc". Because removal
        /// clears connectionParsed, the next use reparses and picks up the new value.
        /// </summary>
        private void SetConnectionStringItem ( String name, String value )
        {
            RemoveConnectionStringItem ( name );
            connectionString = connectionString + " " + name + "=\"" + value + "\"";
        }

        /// <summary>
        /// Cuts from the first ordinal match of name through the closing quote of the first quoted
        /// value after it. For example, A="1" QBConnectionTicket="t" B="2" becomes A="1"  B="2".
        /// Whichever quote character comes first after the name decides the delimiter.
        /// </summary>
        private void RemoveConnectionStringItem ( String name )
        {
            // Cleared even when the name is absent, so callers always get a fresh parse
            // afterwards.
            connectionParsed = false;
            String result;
            int index = connectionString.IndexOf ( name, StringComparison.Ordinal );
            if ( index != -1 ) {
                try {
                	int singleQuote = connectionString.IndexOf ( "'", index, StringComparison.Ordinal );
                	int doubleQuote = connectionString.IndexOf ( "\"", index, StringComparison.Ordinal );
                	if ( singleQuote != -1 && ( doubleQuote == -1 || singleQuote < doubleQuote ) ) {
                		int end = connectionString.IndexOf ( "'", singleQuote + 1, StringComparison.Ordinal );
                		result = StringUtil.Substring ( connectionString, 0, index );
                		if ( end < connectionString.Length )
                			result += StringUtil.SubstringFrom ( connectionString, end + 1 );

                		connectionString = result;
                	}
                	else if ( doubleQuote != -1 ) {
                		int end = connectionString.IndexOf ( "\"", doubleQuote + 1, StringComparison.Ordinal );
                		result = StringUtil.Substring ( connectionString, 0, index );
                		if ( end < connectionString.Length )
                			result += StringUtil.SubstringFrom ( connectionString, end + 1 );

                		connectionString = result;
                	}
                }
                catch ( Exception ) {
                }
            }
        }

        /// <summary>
        /// Stores a new connection string after rewriting every single-quoted value as
        /// double-quoted. For example, CompanyFile='C:\a.qbw' becomes CompanyFile="C:\a.qbw". The
        /// literal value "interrupt" cancels the backend's operation and renews the message set id
        /// instead of storing anything.
        /// </summary>
        public void SetConnectionString ( String value )
        {
            connectionParsed = false;
            if ( !value.Equals ( connectionString ) ) {
                // A changed string that contains QBConnectionTicket is refused with 871.
                if ( value.IndexOf ( "QBConnectionTicket", StringComparison.Ordinal ) != -1 )
                    throw new QbStatusException ( 871, "You may not set QBConnectionTicket. This value is readonly." );

                // While the current string holds a ticket, any change only closes the connection
                // and returns, and the new value is not stored.
                if ( connectionString.IndexOf ( "QBConnectionTicket", StringComparison.Ordinal ) != -1 ) {
                    CloseConnection();
                    return;
                }
            }

            if ( value.Equals ( "interrupt" ) ) {
                backend.CancelOperation();
                ResetMessageSetId();
            }
            else {
                XmlBuilder builder = new XmlBuilder();
                // State 0 is outside quotes, 1 inside a single-quoted value, and 2 inside a
                // double-quoted value; a quote of the other kind inside a value is copied as is.
                int state = 0;
                for ( int i = 0; i < value.Length ; i++ ) {
                    switch ( value [ i ] ) {
                    case '\'':
                        switch ( state ) {
                        case 0:
                            builder.AppendChar ( '"' );
                            state = 1;
                            break;
                        case 1:
                            // A closing quote must end the string or be followed by a space. For
                            // example, Name='it's' fails at the quote after "it" with 110.
                            if ( i == value.Length - 1 || value [ i + 1 ] == ' ' ) {
                                builder.AppendChar ( '"' );
                                state = 0;
                            }
                            else {
                                throw new QbStatusException ( 110, "Invalid value for QBConnectionString (single quotes are not allowed inside single-quoted values - use double quotes instead)." );
                            }
                            break;
                        default:
                            builder.AppendChar ( value [ i ] );
                            break;
                        }

                        break;
                    case '"':
                        switch ( state ) {
                        case 0:
                            builder.AppendChar ( '"' );
                            state = 2;
                            break;
                        case 2:
                            if ( i == value.Length - 1 || value [ i + 1 ] == ' ' ) {
                                builder.AppendChar ( '"' );
                                state = 0;
                            }
                            else {
                                throw new QbStatusException ( 110, "Invalid value for QBConnectionString (double quotes are not allowed inside double-quoted values - use single quotes instead)." );
                            }
                            break;
                        default:
                            builder.AppendChar ( value [ i ] );
                            break;
                        }

                        break;
                    default:
                        builder.AppendChar ( value [ i ] );
                        break;
                    }
                }

                // The stored string now uses only double quotes, matching what
                // ParseConnectionString recognises.
                connectionString = builder.GetResult();
            }
        }

        public String GetConnectionString()
        {
            return connectionString;
        }

        public String GetQbXmlVersion()
        {
            return qbXmlVersion;
        }

        public virtual void SetQbXmlVersion ( String version )
        {
            qbXmlVersion = version;
        }

        public void SetMessageSetId ( String id )
        {
            messageSetId = id;
        }

        public String GetMessageSetId()
        {
            return messageSetId;
        }

        public int GetConnectionMode()
        {
            return connectionMode;
        }

        public void SetConnectionMode ( int mode )
        {
            connectionMode = mode;
        }

        /// <summary>
        /// Default version used when the connection string gives no qbxmlversion; GetXmlHeader and
        /// Connect may raise it.
        /// </summary>
        public String qbXmlVersion = "3.0";

        /// <summary>
        /// Chooses between the stopOnError and continueOnError attribute values in the messages
        /// element.
        /// </summary>
        protected internal bool stopOnError = true;

        public bool useNewRateUpdatePriority = true;

        protected internal bool userDs = false;

        /// <summary>
        /// False until a parse completes; cleared by SetConnectionString and by any item removal or
        /// replacement.
        /// </summary>
        private bool connectionParsed = false;

        /// <summary>
        /// Guards SendRequestMessage against being entered again while a call is still in progress.
        /// </summary>
        private bool busy = false;

        /// <summary>
        /// Set by ParseConnectionString from uselocalconnection and passed to SendRemoteRequest.
        /// </summary>
        private bool useLocalConnection = false;

        /// <summary>
        /// Read from delayafterclose and passed to both desktop and remote send calls.
        /// </summary>
        internal int delayAfterClose = 0;

        /// <summary>
        /// Holds the normalised string with double-quoted values; ticket items may be appended or
        /// removed here at run time.
        /// </summary>
        private String connectionString = "";

        /// <summary>
        /// Raw certificate bytes from a file, a certificate store or a direct special-field value;
        /// null until one of those sets it.
        /// </summary>
        protected internal byte[] sslCertificate = null;

        /// <summary>
        /// These four store settings are combined by LoadCertificateFromStore, which reruns after
        /// each one changes.
        /// </summary>
        protected internal int sslCertStoreType = 0;

        protected internal String sslCertStore = "";

        protected internal String sslCertStorePassword = "";

        protected internal String sslCertSubject = "";

        /// <summary>
        /// Target of PostData whenever HasConnectionInfo is true.
        /// </summary>
        protected internal String postUrl = "https://apps.quickbooks.com/j/AppGateway";

        /// <summary>
        /// Base URL to which ObtainFinalSessionTicket appends its query string.
        /// </summary>
        protected internal String loginUrl = "https://login.quickbooks.com/j/qbn/sdkapp/connauth";

        /// <summary>
        /// When non-empty, replaces the whole login URL including the query that
        /// ObtainFinalSessionTicket builds.
        /// </summary>
        protected internal String absoluteLoginUrl = "";

        /// <summary>
        /// Preliminary ticket; when present, Connect calls ObtainFinalSessionTicket instead of
        /// SignonDesktop.
        /// </summary>
        protected internal String sessionTicket = "";

        /// <summary>
        /// Ticket sent in SignonTicketRq; also written back into the connection string so reparsing
        /// keeps it.
        /// </summary>
        protected internal String finalSessionTicket = "";

        private String qboeLogin = "";

        private String connectionTicket = "";

        /// <summary>
        /// Either "*" to ignore every warning code or a list checked by IsWarningCodeIgnored.
        /// </summary>
        private String warningCodes = "";

        /// <summary>
        /// Makes status 530 a warning instead of an error, but only when QBOE connection info is
        /// present.
        /// </summary>
        protected internal bool ignoreWarnings = false;

        /// <summary>
        /// Selects HKCU over HKLM for the native registry reads used by local connections.
        /// </summary>
        private bool useHkcu = false;

        private bool debugTrace = false;

        private bool enforceMaxLength = true;

        /// <summary>
        /// Firewall and proxy fields are filled by ParseConnectionString from items of the same
        /// names; missing numeric ones become 0.
        /// </summary>
        public String firewallHost = "";

        public String firewallPassword = "";

        public int firewallPort = 0;

        public int firewallType = 0;

        public String firewallUser = "";

        public String proxyAuthorization = "";

        public int proxyAuthScheme = 0;

        public int timeout = 0;

        public String proxyPassword = "";

        public int proxyPort = 0;

        public int proxySsl = 0;

        public String proxyServer = "";

        public String proxyUser = "";

        public String localHost = "";

        public int localPort = 0;

        /// <summary>
        /// Starts with empty connection fields, a fresh message set id and mode 3. The backend it
        /// creates gets both the owner and this connector.
        /// </summary>
        public QuickBooksConnector ( Object owner ) : base ( owner )
        {
            applicationName = "Unnamed Application";
            applicationId = "";
            companyFile = "";
            connectionUrl = "";
            user = "";
            password = "";
            messageSetId = NewMessageSetId();
            connectionMode = 3;
            userDs = false;
            backend = new QbSessionManager ( owner, this );
        }

        /// <summary>
        /// Warnings are dropped when no Listener is set; CreateStatusError and CheckResponseStatus
        /// report non-fatal codes through here.
        /// </summary>
        public void RaiseWarning ( int code, String message )
        {
            if ( Listener != null )
                Listener.FireWarning ( code, message );
        }

        /// <summary>
        /// Forwards ConnectionListener errors to the Listener, if any.
        /// </summary>
        public override void FireError ( int code, String description )
        {
            if ( Listener != null )
                Listener.FireError ( code, description );
        }

        public void RaiseStatus ( String message )
        {
            if ( Listener != null )
                Listener.FireStatus ( message );
        }

        public void RaiseSslStatus ( String message )
        {
            if ( Listener != null )
                Listener.FireSSLStatus ( message );
        }

        public void RaiseSslServerAuthentication ( byte[] certEncoded, String certSubject, String certIssuer, String status, bool[] accept )
        {
            if ( Listener != null )
                Listener.FireSSLServerAuthentication ( certEncoded, certSubject, certIssuer, status, accept );
        }

        /// <summary>
        /// Formats the local date as yyyy-MM-dd for the ClientDateTime element; any formatting
        /// exception becomes status 999.
        /// </summary>
        private String GetClientDate()
        {
            try {
                DateTime now = DateTime.Now;
                return now.ToString ( "yyyy-MM-dd" );
            }
            catch ( Exception ) {
                throw new QbStatusException ( 999, "Unable to create date string." );
            }
        }

        /// <summary>
        /// Builds the SignonTicketRq block that BuildMessage inserts before the messages element.
        /// It needs the final session ticket and the application id, throwing 201 without either.
        /// Language and application version are fixed values.
        /// </summary>
        private String GetSignonTicketRequest()
        {
            if ( finalSessionTicket.Equals ( "" ) )
                throw new QbStatusException ( 201, "You have not connected to QuickBooks Online." );

            if ( applicationId.Equals ( "" ) )
                throw new QbStatusException ( 201, "Application ID not specified." );

            String request = "";
            request += "<SignonMsgsRq><SignonTicketRq>";
            request = request + "<ClientDateTime>" + GetClientDate() + "</ClientDateTime>";
            request = request + "<SessionTicket>" + finalSessionTicket + "</SessionTicket>";
            request += "<Language>English</Language>";
            request = request + "<AppID>" + applicationId + "</AppID>";
            request += "<AppVer>1.0</AppVer>";
            request += "</SignonTicketRq></SignonMsgsRq>";
            return request;
        }

        /// <summary>
        /// Builds the SignonDesktopRq block, which requires an application id and the QBOE login
        /// (201 otherwise). The connection ticket is inserted even when empty.
        /// </summary>
        private String GetSignonDesktopRequest()
        {
            if ( applicationId.Equals ( "" ) )
                throw new QbStatusException ( 201, "Application ID not specified." );

            if ( qboeLogin.Equals ( "" ) )
                throw new QbStatusException ( 201, "QBOE login not specified." );

            String request = "";
            request += "<SignonMsgsRq><SignonDesktopRq>";
            request = request + "<ClientDateTime>" + GetClientDate() + "</ClientDateTime>";
            request = request + "<ApplicationLogin>" + qboeLogin + "</ApplicationLogin>";
            request = request + "<ConnectionTicket>" + connectionTicket + "</ConnectionTicket>";
            request += "<Language>English</Language>";
            request = request + "<AppID>" + applicationId + "</AppID>";
            request += "<AppVer>1.0</AppVer>";
            request += "</SignonDesktopRq></SignonMsgsRq>";
            return request;
        }

        /// <summary>
        /// Signs on with the QBOE login and connection ticket to get a final session ticket. The
        /// request is the header, the signon block and the closing root element, with no messages
        /// element. On success, the ticket is stored and also written into the connection string.
        /// </summary>
        private void SignonDesktop()
        {
            finalSessionTicket = "";
            String request = GetXmlHeader() + GetSignonDesktopRequest() + "</" + GetProductName() + ">";
            // SendRequest also renews the message set id after a successful send.
            String response = SendRequest ( request );
            EngineException error = null;
            XmlTextCodec xml = new XmlTextCodec();
            try {
                xml.Reset();
                xml.Dq ( true );
                xml.Parse ( response );
                // CheckResponseStatus returns an error instead of throwing it, so QuickBooks
                // status errors are thrown after this try and are not replaced by the parser
                // error.
                error = CheckResponseStatus ( xml, 0, "/" + GetProductName() + "/SignonMsgsRs/SignonDesktopRs" );
                if ( error == null ) {
                    xml.SetXPath ( "/" + GetProductName() + "/SignonMsgsRs/SignonDesktopRs/SessionTicket" );
                    finalSessionTicket = xml.GetXText();
                    SetConnectionStringItem ( "QBOEFinalSessionTicket", finalSessionTicket );
                }
            }
            catch ( Exception ) {
                throw new QbStatusException ( 901, "Internal error in XML Parser (ParseForReturnedObject)" );
            }

            if ( error != null )
                throw error;
        }

        /// <summary>
        /// Exchanges the preliminary session ticket and connection ticket for a final one over HTTP
        /// GET. Each missing input throws 651. A reply must be at least four characters and start
        /// with "000"; the rest is the ticket, so "000abc123" yields "abc123".
        /// </summary>
        private void ObtainFinalSessionTicket()
        {
            if ( sessionTicket.Equals ( "" ) )
                throw new QbStatusException ( 651, "You do not have a preliminary QBOE session ticket." );

            if ( connectionTicket.Equals ( "" ) )
                throw new QbStatusException ( 651, "You do not have a QBOE connection ticket." );

            if ( applicationId.Equals ( "" ) )
                throw new QbStatusException ( 651, "You have not specified your ApplicationID." );

            RequestProcessor http = new RequestProcessor ( new SslEventSink(), new Object() );
            String url = loginUrl;
            url = url + "?serviceid=2004&appid=" + applicationId + "&conntkt=" + connectionTicket + "&sessiontkt=" + sessionTicket;
            if ( !absoluteLoginUrl.Equals ( "" ) )
                url = absoluteLoginUrl;

            // Starting at byte 0 requests the whole response body.
            http.SetStartByte ( 0L );
            http.Get ( url );
            byte[] data = http.GetTransferredData();
            String text = StringUtil.FromBytes ( data );
            if ( text.Length < 4 )
                throw new QbStatusException ( 651, "Unable to connect to QuickBooks Online. (Could not obtain final session ticket.)" );

            String status = StringUtil.Substring ( text, 0, 3 );
            if ( !status.Equals ( "000" ) )
                throw new QbStatusException ( 651, "Unable to connect to QuickBooks Online. (Could not obtain final session ticket.)" );

            // Written into the connection string too, so the reparse in SendRequestMessage keeps
            // the ticket.
            finalSessionTicket = StringUtil.SubstringFrom ( text, 3 );
            SetConnectionStringItem ( "QBOEFinalSessionTicket", finalSessionTicket );
        }

        /// <summary>
        /// Loads raw certificate bytes from the configured store; an EngineException leaves
        /// sslCertificate unchanged. It runs after each store setting changes, so calls made before
        /// all four are set may fail silently.
        /// </summary>
        private void LoadCertificateFromStore()
        {
            try {
                CertificateStoreLoader loader = new CertificateStoreLoader ( sslCertStoreType, sslCertStore, sslCertStorePassword, sslCertSubject );
                sslCertificate = loader.GetRawData();
            }
            catch ( EngineException ) {
            }
        }

        /// <summary>
        /// "*" ignores every code. Otherwise the code's decimal text is compared with each entry
        /// StringUtil.G returns for warningCodes and ",".
        /// </summary>
        public bool IsWarningCodeIgnored ( int code )
        {
            if ( warningCodes.Equals ( "*" ) )
                return true;

            String[] codes = StringUtil.G ( warningCodes, ",", true );
            for ( int i = 0; i < codes.Length; i++ ) {
                if ( codes [ i ].Equals ( "" + code ) )
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Reads the first two attributes of the node at path as status code and message, and maps
        /// them through CreateStatusError. A code-0 result, or a warning code listed as ignored,
        /// gives null; an ignored code is raised as a warning. Any exception becomes parser error
        /// 901.
        /// </summary>
        protected internal QbStatusException CheckResponseStatus ( XmlTextCodec xml, int mode, String path )
        {
            try {
                xml.SetXPath ( path );
                String statusCode = xml.GetXAttrValue ( 0 );
                int code = int.Parse ( statusCode );
                String message = "QuickBooks Online login failed: " + XmlTextCodec.DecodeXmlEntities ( xml.GetXAttrValue ( 1 ) );
                QbStatusException error = CreateStatusError ( code, message, mode );
                // CreateStatusError uses code 0 to mean nothing to report, including codes it
                // already raised as warnings itself.
                if ( error.GetCode() == 0 )
                    return null;

                if ( IsWarningCodeIgnored ( code ) ) {
                    RaiseWarning ( error.GetCode(), error.GetMessage() );
                    return null;
                }

                return error;
            }
            catch ( Exception ) {
                throw new QbStatusException ( 901, "Internal error in XML Parser (ParseForReturnedObject)" );
            }
        }

        /// <summary>
        /// Writes the opening messages element. newMessageSetID appears only when an id exists and
        /// no QBOE info is present, as in &lt;QBXMLMsgsRq newMessageSetID = "id"
        /// onError="stopOnError"&gt;.
        /// </summary>
        private String GetMessagesRequestStart()
        {
            String onError = stopOnError ? "stopOnError" : "continueOnError";
            if ( messageSetId.Equals ( "" ) || HasConnectionInfo() )
                return "<" + GetProductName() + "MsgsRq onError=\"" + onError + "\">";
            else
                return "<" + GetProductName() + "MsgsRq newMessageSetID = \"" + messageSetId + "\" onError=\"" + onError + "\">";
        }

        /// <summary>
        /// An empty id stays empty, so blanking messageSetId turns off ids until something sets a
        /// non-empty value again.
        /// </summary>
        protected internal void ResetMessageSetId()
        {
            if ( !messageSetId.Equals ( "" ) )
                messageSetId = NewMessageSetId();
        }

        /// <summary>
        /// Combines this instance's hash code, the last eight digits of DateTime.Now.Ticks and the
        /// shared counter. When the counter reaches 9999, the next call resets it to 0 and
        /// increments it, so it runs from 1 to 9999.
        /// </summary>
        private String NewMessageSetId()
        {
            if ( messageIdCounter > 9998 )
                messageIdCounter = 0;

            return GetHashCode() + "-" + ( ( DateTime.Now.Ticks % 100000000L ) + "" ) + "-" + ( ++messageIdCounter ) + "";
        }

        /// <summary>
        /// Maps a QuickBooks status code to a QbStatusException, where code 0 means no error. In
        /// POS mode any non-zero code becomes 660. Otherwise 2020 and all codes of 1000 or more are
        /// translated by MapErrorCode; 2020 also gets a fixed message.
        /// </summary>
        protected internal QbStatusException CreateStatusError ( int code, String message, int mode )
        {
            if ( IsQbpos() ) {
                if ( code != 0 )
                    return new QbStatusException ( 660, message );
            }
            else {
                if ( code == 2020 ) {
                    int mapped = QbStatusException.MapErrorCode ( code );
                    return new QbStatusException ( mapped, "Session authentication required for this connection: you must specify QBOESessionTicket before connecting." );
                }

                if ( code >= 1000 ) {
                    int mapped = QbStatusException.MapErrorCode ( code );
                    return new QbStatusException ( mapped, message );
                }

                // Below 1000: 500 becomes 702, 510 stays 510, and 520 only raises a warning. 530
                // is a warning with QBOE info and ignoreWarnings, else 211. Other codes from 500
                // up become 999, and codes under 500 count as success.
                switch ( code ) {
                case 500:
                    return new QbStatusException ( 702, message );
                case 510:
                    return new QbStatusException ( 510, message );
                case 520:
                    RaiseWarning ( 520, message );
                    break;
                case 530:
                    if ( HasConnectionInfo() && ignoreWarnings )
                        RaiseWarning ( 530, message );

                    else
                        return new QbStatusException ( 211, message );

                    break;
                default:
                    if ( code >= 500 )
                        return new QbStatusException ( 999, "Unrecognized QuickBooks warning: " + code + ": " + message );

                    break;
                }
            }

            return new QbStatusException ( 0 );
        }

        /// <summary>
        /// Translates a numeric error from the backend's "Error:" reply into a QbStatusException.
        /// Listed cases get fixed codes and messages; cases with no message produce a code-only
        /// exception.
        /// </summary>
        private QbStatusException CreateConnectionError ( int code, String response )
        {
            int errorCode = 0;
            String message = "";
            switch ( code ) {
            case 12345:
                errorCode = 880;
                message = "Communication was manually interrupted.";
                break;
            case -2147220480:
                errorCode = 901;
                message = "XML Generation Error. The request that was issued could not be understood by the Quickbooks request processor. Please check the QBXML Version to make sure your request is supported.";
                break;
            case -2147220479:
                errorCode = 601;
                break;
            case -2147220477:
                errorCode = 602;
                break;
            case -2147220476:
                errorCode = 603;
                break;
            case -2147220475:
                errorCode = 604;
                message = "The software to support QuickBooks interaction has not been installed on your system.";
                break;
            case -2147220474:
                errorCode = 605;
                message = "Company file does not exist, or is of an incorrect version.";
                break;
            case -2147220473:
                errorCode = 604;
                message = "The installation of QuickBooks is incomplete.";
                break;
            case -2147220472:
                errorCode = 606;
                break;
            case -2147220471:
                errorCode = 605;
                message = "The version of QuickBooks currently running cannot work with the specified file.";
                break;
            case -2147220470:
                errorCode = 602;
                message = "There is a different file open.";
                break;
            case -2147220464:
                errorCode = 607;
                break;
            case -2147220460:
                errorCode = 608;
                break;
            case -2147220459:
                errorCode = 609;
                break;
            case -2147220458:
                errorCode = 610;
                message = "If QuickBooks is not running, a file must be specified.";
                break;
            case -2147220457:
                errorCode = 610;
                message = "If no file is open in QuickBooks, a file must be specified.";
                break;
            case -2147220456:
                errorCode = 611;
                message = "This application has not accessed this QuickBooks company data file before. The QuickBooks administrator must grant permission to access this file for the first time.";
                break;
            case -2147220455:
                errorCode = 611;
                message = "The application's certificate is invalid.";
                break;
            case -2147220454:
                errorCode = 611;
                message = "Access denied. This application does not have permission to access this QuickBooks company data file. The QuickBooks administrator may grant permission through the Integrated Application preferences.";
                break;
            case -2147220451:
                errorCode = 611;
                message = "Automatic login access denied. If automatic login is required, the QuickBooks administrator may grant permission through the Integrated Application preferences.";
                break;
            case -2147220450:
                errorCode = 611;
                message = "The application's certificate is expired. If you want to allow automatic access, log on to QuickBooks, try again, and click \"Allow Always\" when you are notified that the certificate has expired.";
                break;
            case -2147220445:
                errorCode = 751;
                message = "This instance of QuickBooks does not support the requested QBXMLVersion. Please ensure that the QBXMLVersion property is set for the correct version of Quickbooks.";
                break;
            case -2147220449:
                errorCode = 603;
                message = "QuickBooks Basic does not support integrated applications.";
                break;
            case -2147220448:
                errorCode = 611;
                message = "Access denied by the user.";
                break;
            case -2147220446:
                errorCode = 612;
                message = "QuickBooks cannot be accessed at this time. Another application is interacting with QuickBooks and both cannot run simultaneously.";
                break;
            case -2147220452:
                errorCode = 820;
                message = "A QuickBooks internal error has occurred. (Suggested workaround: Try setting DelayAfterClose in QBConnectionString.)";
                break;
            case -2147220468:
                errorCode = 821;
                message = "An attempt was made to use a session that was not properly initiated.";
                break;
            case -2147220467:
                errorCode = 822;
                message = "An attempt was made to use a connection that is invalid or was previously closed.";
                break;
            case -2147220465:
                errorCode = 821;
                message = "An attempt was made to use a connection that was not properly initiated.";
                break;
            case -2147220466:
                errorCode = 823;
                message = "Not enough memory.";
                break;
            case -2147220453:
                errorCode = 824;
                message = "Unable to lock the necessary information to allow this application access to the company file. Try again later.";
                break;
            case -2147220442:
                errorCode = 699;
                message = "Scripts are not allowed to call QBXMLRP.";
                break;
            case -2147220441:
                errorCode = 699;
                message = "Unregistered QuickBooks.";
                break;
            case -2147220440:
                errorCode = 699;
                message = "The current request processor does not support the request.";
                break;
            case -2147220439:
                errorCode = 699;
                message = "The current messageset is not supported.";
                break;
            case -2147220438:
                errorCode = 699;
                message = "Remote access is not allowed.";
                break;
            case -2147220437:
                errorCode = 699;
                message = "Unsupported interface.";
                break;
            case -2147220436:
                errorCode = 699;
                message = "Certificate has been revoked.";
                break;
            case -2147220478:
                errorCode = 699;
                message = "Unexpected error. Check the qbsdklog.txt file for possible, additional information.";
                break;
            case -2147220469:
                errorCode = 699;
                message = "Could not get the name of the current QuickBooks company data file. ";
                break;
            case -2147220463:
                errorCode = 699;
                message = "Before calling the BeginSession method, you must call the EndSession method to terminate the current session.";
                break;
            case -2147220462:
                errorCode = 699;
                message = "You cannot make multiple successive calls to the OpenConnection method. Call CloseConnection before calling OpenConnection again. ";
                break;
            case -2147220461:
                errorCode = 699;
                message = "QuickBooks does not support the rollbackOnError value of the onError attribute. ";
                break;
            case -2147220444:
                errorCode = 699;
                message = "QuickBooks did not finish its initialization. Please try again later. ";
                break;
            case -2147220443:
                errorCode = 699;
                message = "Invalid parameter.";
                break;
            case -2147220447:
                errorCode = -2147220447;
                message = "The response from the Quickbooks request processor was not a valid QBXML response. Please check the qbsdklog.txt file on your machine for more details concerning this error.";
                break;
            default:
            {
                // Unlisted values inside this range become 699. Values outside it other than -1 to
                // -4 end as 851, so -5 gives the "request processor not found" message.
                if ( code >= -2147220480 && code <= -2147220443 ) {
                    errorCode = 699;
                    message = "The connection to QuickBooks failed, due to an error of type " + code + ".";
                }
                else if ( code == -2 ) {
                    errorCode = 850;
                    message = "A required update to QuickBooks must be installed. Please download and run the latest QuickBooks update from Intuit, and try again.";
                }
                else if ( code == -1 ) {
                    errorCode = 699;
                    message = "The connection to QuickBooks failed for an unknown reason.";
                }
                else if ( code == -4 ) {
                    errorCode = 881;
                    message = "HTTP protocol error. 517 Server Error.";
                }
                else if ( code == -3 ) {
                    errorCode = 851;
                    message = "The Remote Connector was unable to communicate with QuickBooks on the remote machine. Please ensure that QuickBooks 2002 Pro or higher is installed on the remote machine, with all available updates.";
                }
                else {
                    errorCode = 851;
                    message = "Unable to find the QuickBooks Request Processor on your system. Please make sure your application is running a 32-bit process and that QuickBooks 2002 Pro or higher is installed on your system, or use the Remote Connector.";
                }

                // Only default-branch messages get the numeric code and any non-empty
                // backend.LastError appended in parentheses.
                message = message + " (Error: " + StringUtil.IntToString ( code );
                if ( backend.LastError.Length > 0 ) {
                    message = message + " - " + backend.LastError;
                }

                message = message + ").";
                break;
            }
            }

            // An empty message selects the code-only constructor, so that exception supplies its
            // own text.
            if ( message.Equals ( "" ) )
                return new QbStatusException ( errorCode );
            else
                return new QbStatusException ( errorCode, message );
        }

        /// <summary>
        /// Asks QuickBooks about an earlier message set by sending an empty messages element whose
        /// old and new ids are both id. It returns "Request not processed." when there is no
        /// response child or no statusCode, and "" for codes under 1000. Otherwise it returns the
        /// mapped code and status message, so "3180" becomes MapErrorCode(3180) plus ": " and the
        /// message.
        /// </summary>
        public String GetRequestStatus ( String id )
        {
            String request = GetXmlHeader();
            request = request + "<" + GetProductName() + "MsgsRq oldMessageSetID = \"" + id + "\" newMessageSetID = \"" + id + "\" onError=\"stopOnError\">" + GetMessageEnd();
            // Sent directly rather than through SendRequest, so the current message set id is not
            // renewed, and send errors propagate unchanged.
            String response = SendRequestMessage ( request, 0 );
            try {
                XmlTextCodec xml = new XmlTextCodec();
                xml.Reset();
                xml.Dq ( true );
                xml.Parse ( response );
                xml.SetXPath ( "/" + GetProductName() + "/" + GetProductName() + "MsgsRs" );
                if ( xml.GetChildCount() == 0 )
                    return "Request not processed.";

                // Only the first child of the response messages element is examined.
                xml.SetXPath ( "/" + GetProductName() + "/" + GetProductName() + "MsgsRs/[1]" );
                String statusCode = "";
                int i;
                for ( i = 0; i < xml.GetXAttrCount() ; i++ ) if ( xml.GetXAttrName ( i ).Equals ( "statusCode" ) )
                        statusCode = xml.GetXAttrValue ( i );
                if ( statusCode.Equals ( "" ) )
                    return "Request not processed.";

                int code;
                String statusMessage = "";
                try {
                    code = int.Parse ( statusCode );
                    for ( i = 0; i < xml.GetXAttrCount() ; i++ ) if ( xml.GetXAttrName ( i ).Equals ( "statusMessage" ) )
                            statusMessage = xml.GetXAttrValue ( i );
                }
                catch ( Exception ) {
                    throw new QbStatusException ( 901, "Failed to parse status in CheckRequestStatus." );
                }
                if ( !( code < 1000 ) )
                    return QbStatusException.MapErrorCode ( code ) + ": " + statusMessage;

                return "";
            }
            catch ( EngineException ex ) {
                throw new QbStatusException ( 901, "Error in CheckRequestStatus: " + ex.GetMessage() );
            }
        }

        /// <summary>
        /// Gets or sets named connector properties. A get returns the value as text; most sets fall
        /// through to the final "" return. Names not handled here are passed to the base class.
        /// </summary>
        protected internal override String HandleSpecialField ( RequestReader field )
        {
            if ( field.Matches ( "IgnoreQBOEWarnings" ) || field.Matches ( "QBOEIgnoreUnsupportedFields" ) ) {
                if ( !field.IsGet() )
                    ignoreWarnings = field.GetBool();
                else
                    return ignoreWarnings + "";
            }
            else if ( field.Matches ( "sslacceptservercert" ) ) {
                // The certificate is taken directly from the field text, converted to bytes.
                if ( !field.IsGet() )
                    sslCertificate = StringUtil.ToBytes ( field.GetValue() );
                else
                    return StringUtil.FromBytes ( sslCertificate );
            }
            else {
                // Returned for both get and set, since it queries the open company file each time.
                if ( field.Matches ( "QBOpenCompanyFile" ) ) {
                    return GetOpenCompanyFile();
                }

                // Setting loads the named file into sslCertificate; getting returns "", since the
                // file name is not kept.
                if ( field.Matches ( "sslacceptservercertfile" ) ) {
                    if ( !field.IsGet() )
                        LoadSslCertificate ( field.GetValue() );

                    else
                        return "";
                }
                else if ( field.Matches ( "SSLAcceptServerCertStoreType" ) ) {
                    // Each of the four store settings reloads the certificate immediately after
                    // changing.
                    if ( field.IsGet() )
                        return sslCertStoreType + "";

                    sslCertStoreType = field.GetInt();
                    LoadCertificateFromStore();
                    return "";
                }
                else if ( field.Matches ( "SSLAcceptServerCertStore" ) ) {
                    if ( field.IsGet() )
                        return sslCertStore;

                    sslCertStore = field.GetValue();
                    LoadCertificateFromStore();
                    return "";
                }
                else if ( field.Matches ( "SSLAcceptServerCertStorePassword" ) ) {
                    if ( field.IsGet() )
                        return sslCertStorePassword;

                    sslCertStorePassword = field.GetValue();
                    LoadCertificateFromStore();
                    return "";
                }
                else if ( field.Matches ( "SSLAcceptServerCertSubject" ) ) {
                    if ( field.IsGet() )
                        return sslCertSubject;

                    sslCertSubject = field.GetValue();
                    LoadCertificateFromStore();
                    return "";
                }
                else if ( field.Matches ( "DebugTrace" ) ) {
                    if ( !field.IsGet() )
                        SetDebugTrace ( field.GetBool() );

                    else
                        return GetDebugTrace() ? "True" : "False";
                }
                else if ( field.Matches ( "EnforceMaxLength" ) ) {
                    if ( !field.IsGet() )
                        SetEnforceMaxLength ( field.GetBool() );

                    else
                        return GetEnforceMaxLength() ? "True" : "False";
                }
                else if ( field.Matches ( "qboeposturl" ) ) {
                    if ( !field.IsGet() )
                        postUrl = field.GetValue();

                    else
                        return postUrl;
                }
                else if ( field.Matches ( "qboeloginurl" ) ) {
                    if ( !field.IsGet() )
                        loginUrl = field.GetValue();

                    else
                        return loginUrl;
                }
                else if ( field.Matches ( "qboeabsoluteloginurl" ) ) {
                    if ( !field.IsGet() )
                        absoluteLoginUrl = field.GetValue();

                    else
                        return absoluteLoginUrl;
                }
                else if ( field.Matches ( "qbconnectionmode" ) ) {
                    // Takes the numeric mode here, while the connection string takes the names
                    // singleusermode, multiusermode or dontcare.
                    if ( !field.IsGet() )
                        SetConnectionMode ( field.GetInt() );

                    else
                        return GetConnectionMode() + "";
                }
                else if ( field.Matches ( "UseNewRateUpdatePriority" ) ) {
                    if ( !field.IsGet() )
                        useNewRateUpdatePriority = field.GetBool();

                    else
                        return useNewRateUpdatePriority ? "True" : "False";
                }
                else {
                    if ( field.Matches ( "GetHighestVersion" ) ) {
                        // Returns the last line of the trimmed version list, so "1.0\n2.0\n13.0"
                        // gives "13.0"; a list without newlines is returned whole.
                        String versions = GetSupportedVersionList();
                        versions = versions.Trim();
                        int lastLine = versions.LastIndexOf ( "\n", StringComparison.Ordinal );
                        return StringUtil.SubstringFrom ( versions, lastLine + 1 );
                    }

                    if ( field.Matches ( "GetRequestProcessorDLLVersion" ) ) {
                        return GetDllVersion();
                    }

                    if ( field.Matches ( "GetSupportedVersions" ) ) {
                        return GetSupportedVersionList();
                    }

                    // These settings live in the backend and are read and written straight
                    // through.
                    if ( field.Matches ( "AuthFlags" ) ) {
                        if ( field.IsGet() )
                            return backend.GetAuthFlags() + "";

                        backend.SetAuthFlags ( field.GetInt() );
                        return "";
                    }
                    else if ( field.Matches ( "IsReadOnly" ) ) {
                        if ( field.IsGet() )
                            return backend.IsUnattended() ? "True" : "False";

                        backend.SetUnattended ( field.GetBool() );
                        return "";
                    }
                    else if ( field.Matches ( "UnattendedModePref" ) ) {
                        if ( field.IsGet() )
                            return backend.GetUmpMode();

                        backend.SetUmpMode ( field.GetValue() );
                        return "";
                    }
                    else if ( field.Matches ( "PersonalDataPref" ) ) {
                        if ( field.IsGet() )
                            return backend.GetPdpMode();

                        backend.SetPdpMode ( field.GetValue() );
                        return "";
                    }
                    else if ( field.Matches ( "StopOnError" ) ) {
                        if ( field.IsGet() )
                            return stopOnError ? "True" : "False";

                        stopOnError = field.GetBool();
                        return "";
                    }
                    else if ( field.Matches ( "RecordToFile" ) ) {
                        if ( field.IsGet() )
                            return backend.GetRecordFile();

                        // Setters from here on fall through to the final "" return rather than
                        // returning early.
                        backend.SetRecordFile ( field.GetValue() );
                    }
                    else if ( field.Matches ( "QBOEFinalSessionTicket" ) ) {
                        if ( field.IsGet() )
                            return finalSessionTicket;

                        finalSessionTicket = field.GetValue();
                        // Written into the connection string so the reparse before each send keeps
                        // this ticket.
                        SetConnectionStringItem ( "QBOEFinalSessionTicket", finalSessionTicket );
                    }
                    else if ( field.Matches ( "QBPOS" ) ) {
                        if ( field.IsGet() )
                            return IsQbpos() + "";

                        SetQbposMode ( field.GetBool() );
                    }
                    else if ( field.Matches ( "QBPOSVersion" ) ) {
                        // A null POS version from the backend is returned as "".
                        if ( field.IsGet() )
                            return backend.GetPosVersion() ?? "";

                        backend.SetPosVersion ( field.GetValue() );
                    }
                    else if ( field.Matches ( "QBPOSPractice" ) ) {
                        if ( field.IsGet() )
                            return backend.IsPosPractice() + "";

                        backend.SetPosPractice ( field.GetBool() );
                    }
                    else if ( field.Matches ( "DelayAfterOpen" ) ) {
                        if ( field.IsGet() )
                            return backend.GetDelayAfterOpen() + "";

                        backend.SetDelayAfterOpen ( field.GetInt() );
                    }
                    else if ( field.Matches ( "AllowForceClose" ) ) {
                        if ( field.IsGet() )
                            return backend.GetAllowForceClose() + "";

                        backend.SetAllowForceClose ( field.GetBool() );
                    }
                    else if ( field.Matches ( "UserAgent" ) ) {
                        if ( field.IsGet() )
                            return backend.GetAgentName();

                        backend.SetAgentName ( field.GetValue() );
                    }
                    else if ( field.Matches ( "UseHKCU" ) ) {
                        if ( field.IsGet() )
                            return useHkcu ? "True" : "False";

                        // Takes effect at the next parse of a local connection, which rereads the
                        // registry from the chosen hive.
                        useHkcu = field.GetBool();
                    }
                    else if ( field.Matches ( "WarningCodes" ) ) {
                        if ( field.IsGet() )
                            return warningCodes;

                        warningCodes = field.GetValue();
                    }
                    else
                        return base.HandleSpecialField ( field );
                }
            }

            return "";
        }

        /// <summary>
        /// Accepts the three QBOE URLs and qbconnectionmode, with names matched case-insensitively;
        /// any other name throws 401.
        /// </summary>
        public virtual void SetSpecialField ( String name, String value )
        {
            if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeposturl" ) ) {
                postUrl = value;
            }
            else if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeloginurl" ) ) {
                loginUrl = value;
            }
            else if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeabsoluteloginurl" ) ) {
                absoluteLoginUrl = value;
            }
            else if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qbconnectionmode" ) ) {
                SetConnectionMode ( StringUtil.ToInt ( value ) );
            }
            else
                throw new QbStatusException ( 401, name + " may not be accessed by SetSpecialField" );
        }

        /// <summary>
        /// Only the three QBOE URLs can be read here; any other name, including qbconnectionmode,
        /// throws 401.
        /// </summary>
        public virtual String GetSpecialField ( String name )
        {
            if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeposturl" ) )
                return postUrl;

            else if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeloginurl" ) )
                return loginUrl;

            else if ( name.ToLower ( CultureInfo.InvariantCulture ).Equals ( "qboeabsoluteloginurl" ) )
                return absoluteLoginUrl;

            else
                throw new QbStatusException ( 401, name + " may not be accessed by GetSpecialField" );
        }

        /// <summary>
        /// Asks the backend for the open company file with mode 1 and a placeholder request; any
        /// EngineException yields "".
        /// </summary>
        public String GetOpenCompanyFile()
        {
            String file = "";
            try {
                file = SendRequestMessage ( "x", 1 );
            }
            catch ( EngineException ) {
                file = "";
            }

            return file;
        }

        public String GetCompanyFile()
        {
            return companyFile;
        }

        /// <summary>
        /// Returns 1 when the open company file differs from the configured one and 0 otherwise.
        /// Slashes are normalised first, so "C:/Data/co.qbw" matches "C:\Data\co.qbw". A failed
        /// query yields "" and so counts as changed unless companyFile is empty.
        /// </summary>
        public int IsCompanyFileChanged()
        {
            if ( !connectionParsed )
                EnsureConnectionParsed ( false );

            String openFile = GetOpenCompanyFile();
            String configuredFile = companyFile.Replace ( '/', '\\' );
            openFile = openFile.Replace ( '/', '\\' );
            if ( !openFile.Equals ( configuredFile ) )
                return 1;

            return 0;
        }

        /// <summary>
        /// The backend answers these fixed command texts in modes 103 and 104 with plain strings,
        /// not XML.
        /// </summary>
        internal String GetDllVersion()
        {
            return SendRequestMessage ( "GET DLL VERSION", 103 );
        }

        internal String GetSupportedVersionList()
        {
            return SendRequestMessage ( "GET QBXML VERSION LIST", 104 ).Trim();
        }

        /// <summary>
        /// Renews the message set id only after a send succeeds; an exception skips the renewal, so
        /// a retry keeps the same id.
        /// </summary>
        protected internal String SendRequest ( String request )
        {
            String response = SendRequestMessage ( request, 0 );
            ResetMessageSetId();
            return response;
        }

        /// <summary>
        /// Leaves null, empty and short responses alone. A response starting with "Error:" has the
        /// text from index 7 parsed as an int and passed to CreateConnectionError. For example,
        /// "Error: -2" becomes code 850. Text that is not an int becomes 777.
        /// </summary>
        private void CheckQbResponse ( String response, int mode )
        {
            if ( response == null )
                return;

            if ( response.Equals ( "" ) )
                return;

            if ( response.Length < 6 )
                return;

            if ( StringUtil.Substring ( response, 0, 6 ).Equals ( "Error:" ) ) {
                int code;
                EngineException error;
                try {
                    code = int.Parse ( StringUtil.SubstringFrom ( response, 7 ) );
                }
                catch ( Exception ) {
                    throw new QbStatusException ( 777, "parsing error" );
                }

                error = CreateConnectionError ( code, response );
                throw error;
            }
        }

        /// <summary>
        /// POS variant: the error number may be followed by a space and the backend's own message,
        /// which is kept. Without a space the message is "Unknown error.". The number is thrown as
        /// the status code without mapping, except -4, which becomes 660 with backend.LastError in
        /// the message.
        /// </summary>
        private void CheckQbposResponse ( String response, int mode )
        {
            if ( response == null )
                return;

            if ( response.Equals ( "" ) )
                return;

            if ( response.Length < 6 )
                return;

            if ( StringUtil.Substring ( response, 0, 6 ).Equals ( "Error:" ) ) {
                int code;
                String message = "";
                try {
                    int space = response.IndexOf ( " ", 7, StringComparison.Ordinal );
                    if ( space == -1 ) {
                        code = int.Parse ( StringUtil.SubstringFrom ( response, 7 ) );
                        message = "Unknown error.";
                    }
                    else {
                        code = int.Parse ( StringUtil.Substring ( response, 7, space ) );
                        message = StringUtil.SubstringFrom ( response, space + 1 );
                    }

                    if ( code == -4 ) {
                        code = 660;
                        message = "QBPOS Error: " + code + " (" + backend.LastError + ").";
                    }
                }
                catch ( Exception ) {
                    throw new QbStatusException ( 777, "parsing error" );
                }

                throw new QbStatusException ( code, message );
            }
        }

        /// <summary>
        /// Without QBOE info, opens the desktop or remote connection with "." in mode 101. With
        /// QBOE info, it gets a final ticket through SignonDesktop or ObtainFinalSessionTicket,
        /// depending on whether a preliminary ticket exists.
        /// </summary>
        public void Connect()
        {
            if ( !HasConnectionInfo() ) {
                SendRequestMessage ( ".", 101 );
            }
            else {
                if ( sessionTicket.Equals ( "" ) )
                    SignonDesktop();

                else
                    ObtainFinalSessionTicket();

                // Versions containing CA, UK or OZ are left alone; any other below 3.0 is raised
                // to "3.0", so "2.0" becomes "3.0".
                if ( GetQbXmlVersion().IndexOf ( "CA", StringComparison.Ordinal ) == -1 )
                    if ( GetQbXmlVersion().IndexOf ( "UK", StringComparison.Ordinal ) == -1 )
                        if ( GetQbXmlVersion().IndexOf ( "OZ", StringComparison.Ordinal ) == -1 )
                            if ( !IsVersionSupported ( "3.0" ) )
                                SetQbXmlVersion ( "3.0" );
            }
        }

        /// <summary>
        /// Does nothing for QBOE connections; otherwise sends "." in mode 102. For a local request
        /// processor, with no URL, it also removes QBConnectionTicket from the connection string.
        /// </summary>
        public void CloseConnection()
        {
            if ( HasConnectionInfo() )
                return;

            SendRequestMessage ( ".", 102 );
            if ( connectionUrl.Equals ( "" ) )
                RemoveConnectionTicket();
        }

        /// <summary>
        /// Sends a request and returns the raw response after checking it for an "Error:" reply. It
        /// reparses the connection string first, then routes to PostData when QBOE info exists.
        /// With no connectionUrl it uses SendQbRequest, and otherwise SendRemoteRequest.
        /// </summary>
        protected internal String SendRequestMessage ( String request, int mode )
        {
            // Checked before the try, so a rejected call does not clear the flag held by the call
            // in progress.
            if ( busy )
                throw new QbStatusException ( 732, "Busy interacting with QuickBooks." );

            String response = "";
            try {
                busy = true;
                EnsureConnectionParsed ( false );
                if ( HasConnectionInfo() ) response = backend.PostData ( request, postUrl );
                else if ( connectionUrl.Equals ( "" ) ) {
                    response = backend.SendQbRequest ( request, mode, applicationId, applicationName, companyFile, connectionMode, userDs, delayAfterClose, qbXmlVersion );
                }
                else {
                    response = backend.SendRemoteRequest ( request, mode, connectionUrl, user, password, timeout, applicationId, applicationName, companyFile, connectionMode, delayAfterClose, qbXmlVersion, sslCertificate, useLocalConnection );
                }

                if ( IsQbpos() ) CheckQbposResponse ( response, mode );
                else CheckQbResponse ( response, mode );
            }
            finally {
                // Cleared in finally so a failed send does not leave later calls rejected as busy.
                busy = false;
            }

            return response;
        }
    }
}
