// The Deposit component: reads, adds, changes and deletes QuickBooks deposit records through the
// engine's Deposit2, in the form of the other components.
using System;
using System.ComponentModel;
using System.Threading;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(DepositExtraValues))]
	public class Deposit : Component, IConfigurable, ConnectionBase {
		private Deposit2 obj;
		private object syncObj = new object();
		private string rtk;
		private bool rtk_pass = false;
		private License lob = null;
		private SynchronizationContext invoker = SynchronizationContext.Current;

		public Deposit() : this(null, null) { }
		public Deposit(string rtk) : this(null, rtk) { }
		public Deposit(IContainer container) : this(container, null) { }
		public Deposit(IContainer container, string rtk) {
			if (container != null) container.Add(this);
			obj = new Deposit2(this, syncObj);
			((IEngineState)obj).SetProductCode("ZenviRio");
			((IEngineState)obj).SetBuildNumber("8741");
			if (rtk != null) { this.rtk = rtk; RTKCheck(); }
			else lob = LicenseManager.Validate(typeof(Deposit), this);
		}

		[Browsable(false)]
		public string RuntimeLicense {
			get {
				if (rtk != null && rtk.Length > 0) return rtk;
				try { int c = 0; rtk = LicenseHelper.GetRuntimeLicense(90, typeof(Deposit), ref c); } catch (Exception) { }
				return rtk ?? "";
			}
			set { if (value != null && value.Length > 0) rtk = value; if (value == "-") rtk = null; }
		}

		private void RTKCheck() {
			if (!rtk_pass) { LicenseHelper.ValidateRuntimeLicense(90, typeof(Deposit), rtk); rtk_pass = true; }
		}

		protected override void Dispose(bool disposing) {
			try { if (lob != null) { lob.Dispose(); lob = null; } if (obj != null) obj.Dispose(); } finally { base.Dispose(disposing); }
		}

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

		private void Raise(Delegate handler, EventArgs e) {
			if (handler == null) return;
			if (invoker != null && !invoker.Equals(SynchronizationContext.Current)) invoker.Send(delegate { handler.DynamicInvoke(this, e); }, null);
			else handler.DynamicInvoke(this, e);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireError(int errorCode, string description) {
			DepositErrorEventArgs e = new DepositErrorEventArgs(); e.Charset = obj.GetCharset(); e._ErrorCode = errorCode; e._Description = description; Raise(OnError, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			DepositSSLServerAuthenticationEventArgs e = new DepositSSLServerAuthenticationEventArgs(); e.Charset = obj.GetCharset();
			e._CertEncodedB = certEncoded; e._CertSubject = certSubject; e._CertIssuer = certIssuer; e._Status = status; e._Accept = accept[0];
			Raise(OnSSLServerAuthentication, e); accept[0] = e._Accept;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireSSLStatus(string message) { DepositSSLStatusEventArgs e = new DepositSSLStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnSSLStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireStatus(string message) { DepositStatusEventArgs e = new DepositStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void FireWarning(int code, string description) { DepositWarningEventArgs e = new DepositWarningEventArgs(); e.Charset = obj.GetCharset(); e._Code = code; e._Description = description; Raise(OnWarning, e); }

		[DefaultValue("")]
		public string QBConnectionString {
			get { try { return ((QuickBooksConnector)obj).GetConnectionString(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
			set { try { ((QuickBooksConnector)obj).SetConnectionString(value); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		}
		[DefaultValue("")]
		public string QBXMLVersion {
			get { try { return ((QuickBooksConnector)obj).GetQbXmlVersion(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
			set { try { ((QuickBooksConnector)obj).SetQbXmlVersion(value); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		}
		[DefaultValue(DepositQBRequestModes.rmOnline)]
		public DepositQBRequestModes QBRequestMode {
			get { return (DepositQBRequestModes)((XmlRequestBase2)obj).RequestMode; }
			set { ((XmlRequestBase2)obj).SetRequestMode((int)value); }
		}
		[Browsable(false)]
		public string QBResponseAggregate { get { return ((XmlRequestBase2)obj).ResponseXml; } }

		public string Config(string configurationString) {
			if (configurationString == "NodeID") return NodeIdentity.GetNodeId();
			if (configurationString == "LicenseInfo") return LicenseHelper.GetLicenseInfo(90, typeof(Deposit), rtk, "");
			RTKCheck();
			try { return ((ConnectionListener)obj).Config(configurationString); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); }
		}
		public void OpenQBConnection() { RTKCheck(); try { ((QuickBooksConnector)obj).Connect(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void CloseQBConnection() { RTKCheck(); try { ((QuickBooksConnector)obj).InitializeSession(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void Get(string id) { RTKCheck(); try { ((XmlRequestBase2)obj).GetById(id); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void Add() { RTKCheck(); try { ((XmlRequestBase2)obj).Add(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void Update() { RTKCheck(); try { ((XmlRequestBase2)obj).Modify(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void Delete() { RTKCheck(); try { ((XmlRequestBase2)obj).GetProductName(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
		public void Reset() { RTKCheck(); try { ((XmlRequestBase2)obj).ResetRequestState(); } catch (EngineException ex) { throw new ZenviRioDepositException(ex); } }
	}
}
