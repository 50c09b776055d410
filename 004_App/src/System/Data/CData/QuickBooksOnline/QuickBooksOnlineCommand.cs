using System;
using System.Data;
using System.Data.Common;
using App.Channels;

namespace System.Data.CData.QuickBooksOnline {
	/// <summary>
	/// A statement for a QuickBooks Online connection: SQL text, or with CommandType.StoredProcedure
	/// the name of a procedure whose inputs are the parameters.
	/// </summary>
	public class QuickBooksOnlineCommand : DbCommand {
		private QuickBooksOnlineConnection _connection;
		private readonly QuickBooksOnlineParameterCollection _parameters = new QuickBooksOnlineParameterCollection();

		public QuickBooksOnlineCommand() { }

		public QuickBooksOnlineCommand(string commandText) {
			CommandText = commandText;
		}

		public QuickBooksOnlineCommand(string commandText, QuickBooksOnlineConnection connection) {
			CommandText = commandText;
			_connection = connection;
		}

		public override string CommandText { get; set; } = "";
		public override int CommandTimeout { get; set; } = 60;
		public override CommandType CommandType { get; set; } = CommandType.Text;
		public override bool DesignTimeVisible { get; set; }
		public override UpdateRowSource UpdatedRowSource { get; set; }

		public new QuickBooksOnlineConnection Connection {
			get { return _connection; }
			set { _connection = value; }
		}

		protected override DbConnection DbConnection {
			get { return _connection; }
			set { _connection = (QuickBooksOnlineConnection)value; }
		}

		public new QuickBooksOnlineParameterCollection Parameters { get { return _parameters; } }
		protected override DbParameterCollection DbParameterCollection { get { return _parameters; } }
		protected override DbTransaction DbTransaction { get; set; }

		public override void Cancel() { }
		public override void Prepare() { }
		protected override DbParameter CreateDbParameter() { return new QuickBooksOnlineParameter(); }

		/// <summary>
		/// The statement: the text parsed, or for a stored procedure an EXECUTE of the named procedure
		/// with every parameter as an input.
		/// </summary>
		private SqlStatement Parse() {
			string text = (CommandText ?? "").Trim();
			if (CommandType == CommandType.StoredProcedure && !text.StartsWith("EXEC", StringComparison.OrdinalIgnoreCase)) {
				var exec = new SqlExecStatement { Procedure = text };
				foreach (QuickBooksOnlineParameter p in _parameters) {
					string name = p.ParameterName.TrimStart('@', ':');
					exec.Arguments.Add(new System.Collections.Generic.KeyValuePair<string, SqlExpression>(name, new SqlParameterRef { Name = name }));
				}
				return exec;
			}
			return new SqlParser(text).Parse();
		}

		private object ParameterValue(string name) {
			int i = _parameters.IndexOf(name);
			if (i < 0) throw new QboException("The parameter @" + name + " was not given a value.");
			object v = _parameters[i].Value;
			return v == DBNull.Value ? null : v;
		}

		private DataTable Run() {
			if (_connection == null) throw new InvalidOperationException("The command has no connection.");
			// A command on a closed connection opens it, as the callers run commands without Open.
			if (_connection.State != ConnectionState.Open) _connection.Open();
			var runner = new StatementRunner(_connection.Service, _connection.Settings.Location, _connection.Settings.MaxRows, ParameterValue);
			return runner.Run(Parse());
		}

		public override int ExecuteNonQuery() {
			DataTable t = Run();
			return t == null ? 0 : -1;
		}

		public override object ExecuteScalar() {
			DataTable t = Run();
			return t == null || t.Rows.Count == 0 || t.Columns.Count == 0 ? null : t.Rows[0][0];
		}

		public new QuickBooksOnlineDataReader ExecuteReader() {
			return (QuickBooksOnlineDataReader)ExecuteDbDataReader(CommandBehavior.Default);
		}

		public new QuickBooksOnlineDataReader ExecuteReader(CommandBehavior behavior) {
			return (QuickBooksOnlineDataReader)ExecuteDbDataReader(behavior);
		}

		protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) {
			DataTable t = Run() ?? new DataTable();
			return new QuickBooksOnlineDataReader(t, (behavior & CommandBehavior.CloseConnection) != 0 ? _connection : null);
		}
	}
}
