using System; 

namespace IxraRa.ZenviRio {

  // This class is a simple container for the Status event parameter.

	public class CompanyStatusEventArgs : EventArgs {
		internal String Charset = null;



		/// <summary>
		/// This is null until the component sets _Message, and it is read-only to handlers.
		/// </summary>
		public String Message {
		  get { return _Message; }
		}
		internal String _Message = null;

    // This is the constructor for the CompanyStatusEventArgs

    public CompanyStatusEventArgs() {
    }
  }
}
