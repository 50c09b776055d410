// The Deposit component: reads, adds, changes and deletes QuickBooks deposit records through the
// engine's Deposit2, in the form of the other components; what it shares with Employee is RecordComponent.
using System;
using System.ComponentModel;
using System.Threading;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	// What the Deposit and Employee components share: the engine request each wraps, its licence
	// check, connection settings and calls, with engine errors thrown as the component's exception.
	// Each component adds its events and its request mode.
	public abstract class RecordComponent : Component, IConfigurable, ConnectionBase {
		/// <summary>
		/// Engine request built once by the constructor's newEngine factory. It is internal so the
		/// subclasses' Fire methods and QBRequestMode can read its charset and request mode.
		/// </summary>
		internal XmlRequestBase2 obj;
		private object syncObj = new object();
		private string rtk;
		private bool rtk_pass = false;
		/// <summary>
		/// Holds the license that LicenseManager.Validate grants on the key-less constructor path.
		/// It stays null when a key was passed, and Dispose releases it.
		/// </summary>
		private License lob = null;
		/// <summary>
		/// Captured from the thread that creates the instance. It is null when that thread has no
		/// SynchronizationContext, and then Raise always runs handlers inline.
		/// </summary>
		private SynchronizationContext invoker = SynchronizationContext.Current;
		private readonly int product;
		private readonly Type componentType;
		private readonly Func<EngineException, Exception> wrapError;

		/// <summary>
		/// The component joins the container before the engine exists. A passed key is validated at
		/// once. Without one, LicenseManager.Validate asks the subclass's LicenseProvider and
		/// throws LicenseException when no license is granted. EngineExceptions from engine
		/// creation or from the product code and build number calls are not passed through
		/// wrapError.
		/// </summary>
		internal RecordComponent(IContainer container, string rtk, int product, Type componentType, Func<object, object, XmlRequestBase2> newEngine, Func<EngineException, Exception> wrapError) {
			this.product = product;
			this.componentType = componentType;
			this.wrapError = wrapError;
			if (container != null) container.Add(this);
			obj = newEngine(this, syncObj);
			obj.SetProductCode("ZenviRio");
			obj.SetBuildNumber("8741");
			if (rtk != null) { this.rtk = rtk; RTKCheck(); }
			else lob = LicenseManager.Validate(componentType, this);
		}

		[Browsable(false)]
		public string RuntimeLicense {
			get {
				if (rtk != null && rtk.Length > 0) return rtk;
				// With no stored key, one is derived and cached, and the ref counter is discarded.
				// A failure leaves rtk null, so the getter returns "".
				try { int c = 0; rtk = LicenseHelper.GetRuntimeLicense(product, componentType, ref c); } catch (Exception) { }
				return rtk ?? "";
			}
			// Null or empty values keep the current key. "-" is stored and then cleared to null,
			// which makes it the only way to remove a key.
			set { if (value != null && value.Length > 0) rtk = value; if (value == "-") rtk = null; }
		}

		/// <summary>
		/// rtk_pass is set only after ValidateRuntimeLicense returns. A passing check therefore
		/// runs once per instance, and one that throws is retried on the next call. rtk is null
		/// here if no key was passed and RuntimeLicense was never read.
		/// </summary>
		private void RTKCheck() {
			if (!rtk_pass) { LicenseHelper.ValidateRuntimeLicense(product, componentType, rtk); rtk_pass = true; }
		}

		/// <summary>
		/// lob is nulled after release, so a second Dispose skips it. obj is not nulled, so its
		/// Dispose runs on every call. The finally block still runs base.Dispose.
		/// </summary>
		protected override void Dispose(bool disposing) {
			try { if (lob != null) { lob.Dispose(); lob = null; } if (obj != null) obj.Dispose(); } finally { base.Dispose(disposing); }
		}

		internal void Raise(Delegate handler, EventArgs e) {
			if (handler == null) return;
			// If the captured context differs from the current one, Send runs the handler there
			// and blocks until it returns. DynamicInvoke wraps a handler's exception in
			// TargetInvocationException, which reaches the Fire method's caller.
			if (invoker != null && !invoker.Equals(SynchronizationContext.Current)) invoker.Send(delegate { handler.DynamicInvoke(this, e); }, null);
			else handler.DynamicInvoke(this, e);
		}

		public abstract void FireError(int errorCode, string description);
		public abstract void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept);
		public abstract void FireSSLStatus(string message);
		public abstract void FireStatus(string message);
		public abstract void FireWarning(int code, string description);

		[DefaultValue("")]
		public string QBConnectionString {
			// The string is read through the engine's QuickBooksConnector type. Neither accessor
			// runs the license check.
			get { try { return ((QuickBooksConnector)obj).GetConnectionString(); } catch (EngineException ex) { throw wrapError(ex); } }
			set { try { obj.SetConnectionString(value); } catch (EngineException ex) { throw wrapError(ex); } }
		}
		[DefaultValue("")]
		public string QBXMLVersion {
			get { try { return obj.GetQbXmlVersion(); } catch (EngineException ex) { throw wrapError(ex); } }
			set { try { obj.SetQbXmlVersion(value); } catch (EngineException ex) { throw wrapError(ex); } }
		}
		[Browsable(false)]
		public string QBResponseAggregate { get { return obj.ResponseXml; } }

		public string Config(string configurationString) {
			// NodeID and LicenseInfo are answered before RTKCheck, so they need no license check.
			// The match is exact and case-sensitive. Every other string, null included, is checked
			// and then forwarded to the engine.
			if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
			if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(product, componentType, rtk, "");
			RTKCheck();
			try { return obj.Config(configurationString); } catch (EngineException ex) { throw wrapError(ex); }
		}
		// Checks the licence, then runs an engine call.
		private void Call(Action engineCall) { RTKCheck(); try { engineCall(); } catch (EngineException ex) { throw wrapError(ex); } }
		/// <summary>
		/// Each operation goes through Call, so the license is checked before the engine runs. For
		/// example, Update calls Modify and Reset calls ResetRequestState.
		/// </summary>
		public void OpenQBConnection() { Call(() => obj.Connect()); }
		public void CloseQBConnection() { Call(() => obj.CloseConnection()); }
		public void Get(string id) { Call(() => obj.GetById(id)); }
		public void Add() { Call(() => obj.Add()); }
		public void Update() { Call(() => obj.Modify()); }
		public void Delete() { Call(() => obj.Delete()); }
		public void Reset() { Call(() => obj.ResetRequestState()); }
	}
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(DepositExtraValues))]
	public class Deposit : RecordComponent {
		public Deposit() : this(null, null) { }
		public Deposit(string rtk) : this(null, rtk) { }
		public Deposit(IContainer container) : this(container, null) { }
		/// <summary>
		/// The other constructors end here, with null for a missing container or key. 90 is the
		/// product number used in every license check, and the factory binds a Deposit2 engine to
		/// this component.
		/// </summary>
		public Deposit(IContainer container, string rtk)
			: base(container, rtk, 90, typeof(Deposit), (session, owner) => new Deposit2(session, owner), ex => new ZenviRioDepositException(ex)) { }

		public delegate void OnErrorHandler(object sender, DepositErrorEventArgs e);
		public event OnErrorHandler OnError;
		public delegate void OnSSLServerAuthenticationHandler(object sender, DepositSSLServerAuthenticationEventArgs e);
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
		public delegate void OnSSLStatusHandler(object sender, DepositSSLStatusEventArgs e);
		public event OnSSLStatusHandler OnSSLStatus;
		public delegate void OnStatusHandler(object sender, DepositStatusEventArgs e);
		public event OnStatusHandler OnStatus;
		public delegate void OnWarningHandler(object sender, DepositWarningEventArgs e);
		public event OnWarningHandler OnWarning;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireError(int errorCode, string description) {
			// The arguments are built even when no handler is attached. Raise then returns without
			// calling anything.
			DepositErrorEventArgs e = new DepositErrorEventArgs(); e.Charset = obj.GetCharset(); e._ErrorCode = errorCode; e._Description = description; Raise(OnError, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			DepositSSLServerAuthenticationEventArgs e = new DepositSSLServerAuthenticationEventArgs(); e.Charset = obj.GetCharset();
			// accept needs at least one element. Element 0 carries the engine's default in.
			e._CertEncodedB = certEncoded; e._CertSubject = certSubject; e._CertIssuer = certIssuer; e._Status = status; e._Accept = accept[0];
			// The handler's Accept value is copied back only if Raise returns. If a handler
			// throws, accept[0] keeps its incoming value.
			Raise(OnSSLServerAuthentication, e); accept[0] = e._Accept;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireSSLStatus(string message) { DepositSSLStatusEventArgs e = new DepositSSLStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnSSLStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireStatus(string message) { DepositStatusEventArgs e = new DepositStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireWarning(int code, string description) { DepositWarningEventArgs e = new DepositWarningEventArgs(); e.Charset = obj.GetCharset(); e._Code = code; e._Description = description; Raise(OnWarning, e); }

		[DefaultValue(DepositQBRequestModes.rmOnline)]
		public DepositQBRequestModes QBRequestMode {
			// The engine's integer is cast to the enum with no range check. Neither accessor runs
			// the license check or converts engine errors, and DefaultValue only guides the
			// designer.
			get { return (DepositQBRequestModes)obj.RequestMode; }
			set { obj.SetRequestMode((int)value); }
		}
	}
}
