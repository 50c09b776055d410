// The engine's TCP server: listens on a local host and port, gives each client a connection id
// and hands its incoming data on line by line (or as it comes, once a client's line end is
// cleared), for the connector server that answers over HTTP.
using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;

namespace QuickBooksInterop
{
	/// <summary>A server certificate: the certificate with its private key.</summary>
	internal sealed class CertificateData
	{
		/// <summary>
		/// Handed to SslStream.AuthenticateAsServer when a client is served in SSL mode.
		/// </summary>
		internal X509Certificate2 Certificate;
		public CertificateData(X509Certificate2 certificate) { Certificate = certificate; }
	}

	/// <summary>Tells whether a server is accepting connections.</summary>
	internal interface ListenerState
	{
		bool IsListening();
	}

	/// <summary>One connected client.</summary>
	internal sealed class ClientEndpoint
	{
		/// <summary>
		/// Made from a counter in AcceptLoop, so ids are the decimal strings "1", "2" and so on,
		/// unique per server.
		/// </summary>
		internal readonly string Id;
		internal readonly TcpClient Client;
		/// <summary>
		/// Not readonly, because Serve swaps the network stream for an SslStream once the TLS
		/// handshake succeeds.
		/// </summary>
		internal Stream Stream;
		/// <summary>
		/// Empty by default, so a new client's data is handed on as it arrives, with the line flag
		/// false.
		/// </summary>
		private byte[] eol = new byte[0];
		private readonly object writeLock = new object();
		internal ClientEndpoint(string id, TcpClient client) { Id = id; Client = client; Stream = client.GetStream(); }
		/// <summary>Sets the line end incoming data is split at; none hands data on as it arrives.</summary>
		public void Write(byte[] lineEnd, int offset, int count) { byte[] e = new byte[count]; Array.Copy(lineEnd, offset, e, 0, count); eol = e; }
		/// <summary>
		/// The array itself is returned; Deliver reads it again on every pass, so a line end
		/// changed from within OnDataIn applies to the data still waiting.
		/// </summary>
		internal byte[] GetEol() { return eol; }
		public string GetRemoteHost() { return ((IPEndPoint)Client.Client.RemoteEndPoint).Address.ToString(); }
		/// <summary>
		/// The lock keeps sends from different threads to one client from mixing their bytes, and
		/// each send is flushed at once.
		/// </summary>
		public void Send(byte[] data) { lock (writeLock) { Stream.Write(data, 0, data.Length); Stream.Flush(); } }
		/// <summary>Closes the connection (at once when asked to, else after what was sent is out).</summary>
		public void Close(bool immediate)
		{
			// Shutting down the send side first lets data already written reach the peer before
			// the socket closes; errors are ignored because the socket may already be gone.
			try { if (!immediate) Client.Client.Shutdown(SocketShutdown.Send); } catch (Exception) { }
			try { Client.Close(); } catch (Exception) { }
		}
	}

	/// <summary>
	/// "Host: example:80" splits at the first colon, giving key "Host" and value "example:80"; a
	/// line without a colon is all key with an empty value, and only leading spaces are trimmed
	/// from the value.
	/// </summary>
	internal static class HttpHeaderParser
	{
		/// <summary>The part of "Key: value" before the colon.</summary>
		public static string GetKey(string line) { int i = line.IndexOf(':'); return i < 0 ? line : line.Substring(0, i); }
		/// <summary>The part of "Key: value" after the colon.</summary>
		public static string GetValue(string line) { int i = line.IndexOf(':'); return i < 0 ? "" : line.Substring(i + 1).TrimStart(' '); }
	}

	/// <summary>A piece of incoming data as text.</summary>
	internal sealed class HttpRequestParser
	{
		private string text = "";
		public void Load(byte[] data) { text = StringUtil.FromBytes(data); }
		public string GetText() { return text; }
		public int GetLength() { return text.Length; }
		/// <summary>
		/// Ordinal comparison, so matches do not depend on the current culture.
		/// </summary>
		public int IndexOf(string value) { return text.IndexOf(value, StringComparison.Ordinal); }
	}

	internal static class DateFormatter
	{
		/// <summary>
		/// Invariant culture, so the text does not vary with the machine's regional settings.
		/// </summary>
		public static string Format(DateTime time, string format) { return time.ToString(format, System.Globalization.CultureInfo.InvariantCulture); }
	}

	internal static class StatusMessages
	{
		/// <summary>
		/// Message text of the last Win32 error code recorded for the calling thread.
		/// </summary>
		public static string GetLastError() { return new System.ComponentModel.Win32Exception(System.Runtime.InteropServices.Marshal.GetLastWin32Error()).Message; }
	}

	internal abstract class ServerBase : ConnectionListener, ListenerState
	{
		/// <summary>
		/// Volatile because the accept thread reads it in its loop while other threads change it.
		/// </summary>
		protected internal volatile bool listening = false;
		protected internal readonly object listenLock = new object();
		/// <summary>
		/// Synchronized because each client thread adds and removes its own entry under its
		/// connection id.
		/// </summary>
		private readonly Hashtable clients = Hashtable.Synchronized(new Hashtable());
		private TcpListener listener;
		private int nextId = 0;
		private int serverState = 0;
		private string localHost = "";
		private int localPort = 0;
		/// <summary>
		/// In seconds; 0 leaves sockets without a receive timeout.
		/// </summary>
		private int connectionTimeout = 0;
		private string allowedHosts = "";
		private int sslProvider = 0;
		private bool sslAuthenticateClients = false;
		private CertificateData sslCert;

		/// <summary>
		/// Only the owner reaches the base class.
		/// </summary>
		public ServerBase(object owner, object activationContext) : base(owner) { }

		/// <summary>
		/// These hooks do nothing here; subclasses override them, and OnDataIn, OnClientConnected
		/// and OnClientDisconnected are called on the client's own thread.
		/// </summary>
		public virtual void ResetConnection() { }
		public virtual void FireSSLStatus(string message) { }
		public virtual void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) { }
		protected internal virtual void OnDataIn(string connectionId, byte[] data, bool eol) { }
		protected internal virtual void OnClientConnected(string connectionId, int code, string description) { }
		protected internal virtual void OnClientDisconnected(string connectionId, int code, string description) { }

		public string GetLocalHost() { return localHost; }
		/// <summary>
		/// Null is stored as "", so OnStart can test the length to choose between any address and a
		/// named one.
		/// </summary>
		public void SetLocalHost(string value) { localHost = value ?? ""; }
		public int GetLocalPort() { return localPort; }
		/// <summary>
		/// Port 0 lets the system choose a port, which OnStart then reads back.
		/// </summary>
		public void SetLocalPort(int value) { localPort = value; }
		public void SetConnectionTimeout(int seconds) { connectionTimeout = seconds; }
		public int GetConnectionTimeout() { return connectionTimeout; }
		public int GetSSLProvider() { return sslProvider; }
		public void SetSSLProvider(int value) { sslProvider = value; }
		public bool GetSSLAuthenticateClients() { return sslAuthenticateClients; }
		public void SetSSLAuthenticateClients(bool value) { sslAuthenticateClients = value; }
		public CertificateData GetSSLCert() { return sslCert; }
		public void SetSSLCert(CertificateData value) { sslCert = value; }
		protected int GetServerState() { return serverState; }
		protected void SetServerState(int value) { serverState = value; }
		protected IDictionary Clients() { return clients; }
		protected int ConnectionCount() { return clients.Count; }
		protected internal ClientEndpoint GetClient(string connectionId)
		{
			ClientEndpoint c = (ClientEndpoint)clients[connectionId];
			// Error 108 also covers a client already removed after disconnecting.
			if (c == null) throw new EngineException(108, "No such connection: " + connectionId);
			return c;
		}
		protected void Send(string connectionId, byte[] data)
		{
			// Only IOException is wrapped, as error 109; the 108 from GetClient passes through
			// unchanged.
			try { GetClient(connectionId).Send(data); }
			catch (IOException ex) { throw new EngineException(ex, 109, "Send failed: " + ex.Message); }
		}
		/// <summary>
		/// Text that is not a whole integer gives 0, so "12a" and "" both become 0.
		/// </summary>
		protected static int ParseInt(string text) { int v; return int.TryParse(text, out v) ? v : 0; }
		/// <summary>Hosts allowed to connect: comma-separated names or addresses; empty or "*" allows all.</summary>
		protected void SetClientFilter(string hosts) { allowedHosts = hosts ?? ""; }
		protected bool IsClientAllowed(string remoteHost) { return IsClientAllowed(remoteHost, allowedHosts); }
		protected bool IsClientAllowed(string remoteHost, string hosts)
		{
			string list = hosts.Trim();
			if (list.Length == 0 || list == "*") return true;
			foreach (string entry in list.Split(','))
			{
				string e = entry.Trim();
				// Entries are compared with the remote address text, without regard to case.
				if (string.Equals(e, remoteHost, StringComparison.OrdinalIgnoreCase)) return true;
				if (string.Equals(e, "localhost", StringComparison.OrdinalIgnoreCase) && (remoteHost == "127.0.0.1" || remoteHost == "::1")) return true;
			}
			return false;
		}
		public bool IsListening() { return listening; }
		/// <summary>
		/// Only sleeps for one millisecond; there is no event queue to pump.
		/// </summary>
		public void DoEvents() { Thread.Sleep(1); }

		/// <summary>
		/// Starting while already listening, or stopping while stopped, does nothing.
		/// </summary>
		public void SetListening(bool value) { if (value && !listening) OnStart(); else if (!value && listening) Stop(); }

		/// <summary>Starts accepting connections.</summary>
		protected internal virtual void OnStart()
		{
			// An empty host listens on every address, an address literal is used as given, and a
			// name uses the first address DNS returns; a name with no addresses makes the [0]
			// index throw.
			IPAddress address = localHost.Length == 0 ? IPAddress.Any : (IPAddress.TryParse(localHost, out address) ? address : Dns.GetHostAddresses(localHost)[0]);
			listener = new TcpListener(address, localPort);
			listener.Start();
			// When port 0 was asked for, the port the system picked is stored, so GetLocalPort
			// reports the real one.
			if (localPort == 0) localPort = ((IPEndPoint)listener.LocalEndpoint).Port;
			// Set before the thread starts, or AcceptLoop would see false and end at once.
			listening = true;
			Thread t = new Thread(AcceptLoop);
			// Background threads do not keep the process alive after the main thread ends.
			t.IsBackground = true;
			t.Start();
		}

		/// <summary>Stops accepting and closes every connection.</summary>
		protected void Stop()
		{
			lock (listenLock)
			{
				listening = false;
				// Stopping the listener makes a blocked AcceptTcpClient throw, which ends
				// AcceptLoop.
				if (listener != null) { listener.Stop(); listener = null; }
				ThreadWaiter.PulseAll(listenLock);
			}
			// Clients are closed only after the listener is gone, so no new client slips in while
			// the others close.
			CloseConnection(true);
		}

		/// <summary>Closes every client connection.</summary>
		protected void CloseConnection(bool immediate)
		{
			ArrayList all;
			// The copy is taken under the table's lock because each Close ends that client's
			// Serve, whose finally removes its entry, and changing the table during enumeration
			// would fail.
			lock (clients.SyncRoot) all = new ArrayList(clients.Values);
			foreach (ClientEndpoint c in all) c.Close(immediate);
		}

		private void AcceptLoop()
		{
			// Kept in a local because Stop sets the field to null while this loop may still be
			// running.
			TcpListener l = listener;
			while (listening && l != null)
			{
				TcpClient client;
				// Any accept failure, including the one Stop causes, ends the loop without a
				// retry.
				try { client = l.AcceptTcpClient(); } catch (Exception) { break; }
				string id = Interlocked.Increment(ref nextId).ToString();
				ClientEndpoint endpoint = new ClientEndpoint(id, client);
				// The timeout is in milliseconds; a read that waits longer throws in Serve and
				// ends that connection.
				if (connectionTimeout > 0) client.ReceiveTimeout = connectionTimeout * 1000;
				// Each client gets its own background thread, which reads until the connection
				// ends.
				Thread t = new Thread(() => Serve(endpoint));
				t.IsBackground = true;
				t.Start();
			}
		}

		private void Serve(ClientEndpoint c)
		{
			try
			{
				// Server state 1 is the SSL mode that QuickBooksServer.SetSSLEnabled switches on.
				if (serverState == 1 && sslCert != null && sslCert.Certificate != null)
				{
					// The SslStream wraps the network stream, and closing it closes that stream as
					// well.
					System.Net.Security.SslStream ssl = new System.Net.Security.SslStream(c.Stream, false);
					// Only TLS 1.2 is offered, a client certificate is asked for only when
					// SSLAuthenticateClients is set, and revocation is not checked.
					ssl.AuthenticateAsServer(sslCert.Certificate, sslAuthenticateClients, System.Security.Authentication.SslProtocols.Tls12, false);
					c.Stream = ssl;
					FireSSLStatus("Secure connection established.");
				}
				// The client is registered only after any handshake, so until then GetClient and
				// Send report no such connection.
				clients[c.Id] = c;
				OnClientConnected(c.Id, 0, "");
				// Holds bytes received but not yet delivered, such as the start of a line whose
				// end has not arrived.
				MemoryStream pending = new MemoryStream();
				byte[] buffer = new byte[8192];
				int n;
				// Read returns 0 once the peer has closed its side, which ends the loop normally.
				while ((n = c.Stream.Read(buffer, 0, buffer.Length)) > 0)
				{
					pending.Write(buffer, 0, n);
					Deliver(c, pending);
				}
			}
			catch (Exception) { }
			finally
			{
				// This cleanup also runs when the handshake fails, so OnClientDisconnected can
				// fire without an earlier OnClientConnected; an exception from it is swallowed.
				clients.Remove(c.Id);
				c.Close(true);
				try { OnClientDisconnected(c.Id, 0, ""); } catch (Exception) { }
			}
		}

		/// <summary>Hands on complete lines (without their line end) or, with no line end set, everything received.</summary>
		private void Deliver(ClientEndpoint c, MemoryStream pending)
		{
			// With line end "\r\n" and pending "ab\r\ncd", the first pass delivers "ab" and keeps
			// "cd"; the next pass finds no line end and returns, leaving "cd" for later.
			while (pending.Length > 0)
			{
				byte[] data = pending.ToArray();
				byte[] eol = c.GetEol();
				if (eol.Length == 0)
				{
					// Without a line end everything pending goes out in one call, flagged as not
					// being a line.
					pending.SetLength(0);
					OnDataIn(c.Id, data, false);
					return;
				}
				int at = IndexOf(data, eol);
				if (at < 0) return;
				byte[] line = new byte[at];
				Array.Copy(data, line, at);
				pending.SetLength(0);
				// The pending stream is rewritten with only the bytes after the line end.
				pending.Write(data, at + eol.Length, data.Length - at - eol.Length);
				OnDataIn(c.Id, line, true);
			}
		}

		private static int IndexOf(byte[] data, byte[] what)
		{
			// A plain byte-by-byte search giving the first match; Deliver calls it only with a
			// non-empty line end.
			for (int i = 0; i + what.Length <= data.Length; i++)
			{
				int j = 0;
				while (j < what.Length && data[i + j] == what[j]) j++;
				if (j == what.Length) return i;
			}
			return -1;
		}
	}
}

namespace QuickBooksInterop
{
	/// <summary>The point-of-sale computer name handed to the connector's sessions.</summary>
	internal sealed partial class QbSessionManager
	{
		private string posComputerName = "";
		public string GetQbposComputerName() { return posComputerName; }
		/// <summary>
		/// Null is stored as "".
		/// </summary>
		public void SetQbposComputerName(string value) { posComputerName = value ?? ""; }
	}

	/// <summary>Decodes a message: mode 2 is base64.</summary>
	internal sealed class QbRequest
	{
		private int mode;
		private byte[] message = new byte[0], result = new byte[0];
		public QbRequest(object owner, object syncRoot) { }
		public void SetMode(int value) { mode = value; }
		/// <summary>
		/// Has no effect; only the standard alphabet is decoded.
		/// </summary>
		public void SetAlphabet(bool standard) { }
		public void SetMessage(byte[] value) { message = value ?? new byte[0]; }
		public void Convert()
		{
			// Any mode other than 2 throws error 110 before anything is decoded.
			if (mode != 2) throw new EngineException(110, "Unsupported decoding mode " + mode + ".");
			// The bytes are turned into text, then decoded: "QUJD" gives the bytes 65, 66 and 67.
			// On failure error 111 is thrown and the previous result is kept.
			try { result = System.Convert.FromBase64String(StringUtil.FromBytes(message)); }
			catch (FormatException ex) { throw new EngineException(ex, 111, "Invalid base64 data."); }
		}
		public byte[] GetResult() { return result; }
	}

	/// <summary>Hashes a message: algorithm 1 MD5, 2 SHA-1, 8 SHA-256.</summary>
	internal sealed class QbResponse
	{
		/// <summary>
		/// A public field set directly; only 1, 2 and 8 are accepted by Sum.
		/// </summary>
		public int Algorithm;
		private byte[] message = new byte[0], result = new byte[0];
		public QbResponse(object owner, object syncRoot) { }
		public void SetMessage(byte[] value) { message = value ?? new byte[0]; }
		public void Sum()
		{
			System.Security.Cryptography.HashAlgorithm h;
			switch (Algorithm)
			{
				case 1: h = System.Security.Cryptography.MD5.Create(); break;
				case 2: h = System.Security.Cryptography.SHA1.Create(); break;
				case 8: h = System.Security.Cryptography.SHA256.Create(); break;
				default: throw new EngineException(110, "Unsupported hash algorithm " + Algorithm + ".");
			}
			// The hash object is disposed after one use, so each Sum call creates a new one.
			using (h) result = h.ComputeHash(message);
		}
		public byte[] GetResult() { return result; }
	}
}

namespace QuickBooksInterop
{
	/// <summary>A stream the engine reads requests from or writes responses to; any stream converts to one.</summary>
	internal class ProxyStream
	{
		protected System.IO.Stream inner;
		public ProxyStream(System.IO.Stream inner) { this.inner = inner; }
		/// <summary>Reads into the buffer; -1 at the end.</summary>
		public int Read(byte[] buffer) { int n = inner.Read(buffer, 0, buffer.Length); return n == 0 ? -1 : n; }
		public void Write(byte[] data) { inner.Write(data, 0, data.Length); }
		public void Flush() { inner.Flush(); }
		/// <summary>
		/// A null stream converts to null, and converting back returns the same inner stream, not a
		/// copy.
		/// </summary>
		public static explicit operator ProxyStream(System.IO.Stream s) { return s == null ? null : new ProxyStream(s); }
		public static explicit operator System.IO.Stream(ProxyStream s) { return s == null ? null : s.inner; }
	}

	/// <summary>A file the engine writes (the Web Connector's .qwc file).</summary>
	internal sealed class QwcFile
	{
		private readonly string path;
		public QwcFile(string path) { this.path = path; }
		public string GetPath() { return path; }
		public bool Exists() { return System.IO.File.Exists(path); }
		/// <summary>
		/// An existing file is cut to zero length; the method always returns true and lets failures
		/// throw.
		/// </summary>
		public bool Create() { using (System.IO.File.Create(path)) { } return true; }
	}

	internal sealed class QwcFileStream : ProxyStream
	{
		/// <summary>
		/// With append false an existing file is overwritten from the start; with true new data
		/// goes after its end. The stream is opened for writing only.
		/// </summary>
		public QwcFileStream(QwcFile file, bool append) : base(new System.IO.FileStream(file.GetPath(), append ? System.IO.FileMode.Append : System.IO.FileMode.Create, System.IO.FileAccess.Write)) { }
	}
}
