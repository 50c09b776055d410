using System; 

namespace IxraRa.ZenviRio {

  // This class is a simple container for the Code and Description parameters.

	public class CompanyWarningEventArgs : EventArgs {
		internal String Charset = null;



		/// <summary>
		/// Code stays zero and Description null until the component fills them. Handlers can only
		/// read them.
		/// </summary>
		public int Code {
		  get { return _Code; }
		}
		internal int _Code = 0;

		public String Description {
		  get { return _Description; }
		}
		internal String _Description = null;

    // This is the constructor for the CompanyWarningEventArgs

    public CompanyWarningEventArgs() {
    }
  }
}
