using System; 

namespace IxraRa.ZenviRio {

  // This class is a simple container for the ErrorCode and Description parameters.

	public class CompanyErrorEventArgs : EventArgs {
		internal String Charset = null;



		/// <summary>
		/// This stays zero until the component sets _ErrorCode. Handlers can only read it.
		/// </summary>
		public int ErrorCode {
		  get { return _ErrorCode; }
		}
		internal int _ErrorCode = 0;

		public String Description {
		  get { return _Description; }
		}
		internal String _Description = null;

    // This is the constructor for the CompanyErrorEventArgs

    public CompanyErrorEventArgs() {
    }
  }
}
