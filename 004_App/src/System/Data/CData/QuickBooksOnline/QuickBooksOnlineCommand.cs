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
		/// The statement's text: the text as written, or for a stored procedure an EXECUTE of the
		/// named procedure with every parameter as an input of the same name.
		/// </summary>
		private string StatementText() {
			string text = (CommandText ?? "").Trim();
			if (CommandType == CommandType.StoredProcedure && !text.StartsWith("EXEC", StringComparison.OrdinalIgnoreCase)) {
				var sql = new Text.StringBuilder("EXECUTE [" + text + "]");
				for (int i = 0; i < _parameters.Count; i++) {
					string name = _parameters[i].ParameterName.TrimStart('@', ':');
					sql.Append(i == 0 ? " " : ", ").Append("[" + name + "] = @" + name);
				}
				return sql.ToString();
			}
			return text;
		}

		/// <summary>
		/// Runs the statement through the connection's data-access chain. Errors reach the caller as
		/// DbExceptions.
		/// </summary>
		private global::CData.Sql.IResultSet Run(CommandBehavior behavior) {
			if (_connection == null) throw new InvalidOperationException("The command has no connection.");
			// A command on a closed connection opens it, as the callers run commands without Open.
			if (_connection.State != ConnectionState.Open) _connection.Open();
			try {
				global::CData.Sql.IDataAccess access = _connection.DataAccess;
				var parameters = new global::CData.Sql.QueryParameterCollection();
				foreach (QuickBooksOnlineParameter p in _parameters) {
					parameters.Add(p.ParameterName.TrimStart('@', ':'), p.Value == DBNull.Value ? null : p.Value);
				}
				global::CData.Sql.IDataStatement statement = access.CreateStatement(new global::CData.Sql.SQLQuery(StatementText()));
				statement.SetTimeout(CommandTimeout);
				statement.SetQueryParameters(parameters);
				return access.ExecuteQuery(statement, parameters, (int)behavior);
			} catch (DbException) {
				throw;
			} catch (Exception e) {
				throw new QuickBooksOnlineException(e.Message, e);
			}
		}

		public override int ExecuteNonQuery() {
			global::CData.Sql.IResultSet rs = Run(CommandBehavior.Default);
			int affected = rs.GetRowsAffected();
			rs.Close();
			return affected;
		}

		public override object ExecuteScalar() {
			global::CData.Sql.IResultSet rs = Run(CommandBehavior.Default);
			try {
				return rs.GetColumnCount() > 0 && rs.Next() ? rs.GetValue(0) : null;
			} finally {
				rs.Close();
			}
		}

		public new QuickBooksOnlineDataReader ExecuteReader() {
			return (QuickBooksOnlineDataReader)ExecuteDbDataReader(CommandBehavior.Default);
		}

		public new QuickBooksOnlineDataReader ExecuteReader(CommandBehavior behavior) {
			return (QuickBooksOnlineDataReader)ExecuteDbDataReader(behavior);
		}

		protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) {
			return new QuickBooksOnlineDataReader(Run(behavior), (behavior & CommandBehavior.CloseConnection) != 0 ? _connection : null);
		}
	}
}
