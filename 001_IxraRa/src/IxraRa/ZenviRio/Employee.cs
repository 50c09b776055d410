// The Employee component: reads, adds, changes and deletes QuickBooks employee records through the
// engine's Employee2, in the form of the other components (see RecordComponent in Deposit.cs).
using System;
using System.ComponentModel;
using QuickBooksInterop;

namespace IxraRa.ZenviRio {
	/// <summary>
	/// On the key-less constructor path, LicenseManager.Validate asks EmployeeExtraValues for the
	/// license.
	/// </summary>
	[DefaultEvent("OnWarning")]
	[LicenseProvider(typeof(EmployeeExtraValues))]
	public class Employee : RecordComponent {
		public Employee() : this(null, null) { }
		public Employee(string rtk) : this(null, rtk) { }
		public Employee(IContainer container) : this(container, null) { }
		/// <summary>
		/// All constructors end here. 37 is the product number for every license check, the factory
		/// builds an Employee2 engine, and engine errors surface as ZenviRioEmployeeException.
		/// </summary>
		public Employee(IContainer container, string rtk)
			: base(container, rtk, 37, typeof(Employee), (session, owner) => new Employee2(session, owner), ex => new ZenviRioEmployeeException(ex)) { }

		public delegate void OnErrorHandler(object sender, EmployeeErrorEventArgs e);
		public event OnErrorHandler OnError;
		public delegate void OnSSLServerAuthenticationHandler(object sender, EmployeeSSLServerAuthenticationEventArgs e);
		public event OnSSLServerAuthenticationHandler OnSSLServerAuthentication;
		public delegate void OnSSLStatusHandler(object sender, EmployeeSSLStatusEventArgs e);
		public event OnSSLStatusHandler OnSSLStatus;
		public delegate void OnStatusHandler(object sender, EmployeeStatusEventArgs e);
		public event OnStatusHandler OnStatus;
		public delegate void OnWarningHandler(object sender, EmployeeWarningEventArgs e);
		public event OnWarningHandler OnWarning;

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireError(int errorCode, string description) {
			// The arguments are built even with no handler attached. Raise then returns without
			// calling anything.
			EmployeeErrorEventArgs e = new EmployeeErrorEventArgs(); e.Charset = obj.GetCharset(); e._ErrorCode = errorCode; e._Description = description; Raise(OnError, e);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireSSLServerAuthentication(byte[] certEncoded, string certSubject, string certIssuer, string status, bool[] accept) {
			EmployeeSSLServerAuthenticationEventArgs e = new EmployeeSSLServerAuthenticationEventArgs(); e.Charset = obj.GetCharset();
			// accept needs at least one element. Element 0 brings the engine's default in.
			e._CertEncodedB = certEncoded; e._CertSubject = certSubject; e._CertIssuer = certIssuer; e._Status = status; e._Accept = accept[0];
			// The handler's decision is copied back only if Raise returns. If a handler throws,
			// accept[0] keeps its incoming value.
			Raise(OnSSLServerAuthentication, e); accept[0] = e._Accept;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireSSLStatus(string message) { EmployeeSSLStatusEventArgs e = new EmployeeSSLStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnSSLStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireStatus(string message) { EmployeeStatusEventArgs e = new EmployeeStatusEventArgs(); e.Charset = obj.GetCharset(); e._Message = message; Raise(OnStatus, e); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void FireWarning(int code, string description) { EmployeeWarningEventArgs e = new EmployeeWarningEventArgs(); e.Charset = obj.GetCharset(); e._Code = code; e._Description = description; Raise(OnWarning, e); }

		/// <summary>
		/// DefaultValue only guides designer serialization. The starting mode comes from the
		/// engine.
		/// </summary>
		[DefaultValue(EmployeeQBRequestModes.rmOnline)]
		public EmployeeQBRequestModes QBRequestMode {
			// The engine's integer is cast to the enum without a range check. Neither accessor
			// runs the license check or converts engine errors.
			get { return (EmployeeQBRequestModes)obj.RequestMode; }
			set { obj.SetRequestMode((int)value); }
		}
	}
}
