using System; 

namespace IxraRa.ZenviRio {

  // This class is a simple container for the SSLStatus event parameter.

	public class CompanySSLStatusEventArgs : EventArgs {
		internal String Charset = null;



		/// <summary>
		/// This is null until the component sets _Message. Handlers can only read it.
		/// </summary>
		public String Message {
		  get { return _Message; }
		}
		internal String _Message = null;

    // This is the constructor for the CompanySSLStatusEventArgs

    public CompanySSLStatusEventArgs() {
    }
  }
}
