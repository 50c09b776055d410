/*
 * Adapts DbDataAdapter to this provider: each constructor only stores or builds the select
 * command, and the inherited Fill runs that command and loads the rows.
 */
using System;
using System.Data;
using System.Data.Common;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>Fills DataTables and DataSets from a QuickBooks Online SELECT.</summary>
	public class QuickBooksOnlineDataAdapter : DbDataAdapter {
		public QuickBooksOnlineDataAdapter() { }

		public QuickBooksOnlineDataAdapter(QuickBooksOnlineCommand selectCommand) {
			SelectCommand = selectCommand;
		}

		public QuickBooksOnlineDataAdapter(string selectCommandText, QuickBooksOnlineConnection connection) {
			SelectCommand = new QuickBooksOnlineCommand(selectCommandText, connection);
		}

		/// <summary>
		/// This form makes a new connection from the string that only the command refers to; Fill
		/// opens it when it is closed and closes it again afterwards.
		/// </summary>
		public QuickBooksOnlineDataAdapter(string selectCommandText, string connectionString) {
			SelectCommand = new QuickBooksOnlineCommand(selectCommandText, new QuickBooksOnlineConnection(connectionString));
		}

		/// <summary>
		/// The getter casts the base command, so it throws InvalidCastException if the base
		/// property was given a different DbCommand type.
		/// </summary>
		public new QuickBooksOnlineCommand SelectCommand {
			get { return (QuickBooksOnlineCommand)base.SelectCommand; }
			set { base.SelectCommand = value; }
		}
	}
}
