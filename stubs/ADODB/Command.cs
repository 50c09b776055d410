// Stand-in for ADODB.Command (ActiveX Data Objects) as PRINEREX uses it: ActiveConnection, Name,
// CommandText with "?" markers, Parameters.Append(CreateParameter(...)) and Execute. The statement runs
// through the ADO.NET connection behind the ADODB.Connection, the values bound as parameters.
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Text;

namespace ADODB
{
    public class Command
    {
        public Connection ActiveConnection { get; set; }

        public string Name { get; set; } = "";

        public string CommandText { get; set; } = "";

        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adVarWChar, ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
        {
            // Markers are "?" in order, so only the value is needed to bind it.
            return new Parameter { Value = Value };
        }

        public void Execute()
        {
            if (ActiveConnection == null || ActiveConnection.State == 0)
                throw new InvalidOperationException("The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            var values = new List<object>();
            foreach (var p in Parameters.All)
                values.Add(p.Value);
            using (var cmd = Sql.Create(ActiveConnection, CommandText, values))
                cmd.ExecuteNonQuery();
        }
    }

    public class Parameters
    {
        private readonly List<Parameter> _items = new List<Parameter>();

        internal IEnumerable<Parameter> All => _items;

        public void Append(object Object) => _items.Add((Parameter)Object);
    }

    public class Parameter
    {
        public object Value { get; set; }
    }

    /// <summary>Builds ADO.NET commands for both kinds of connection.</summary>
    internal static class Sql
    {
        /// <summary>A command for <paramref name="text"/>; each "?" outside quotes takes the next value.
        /// SqlClient wants named markers, so there each "?" becomes @p0, @p1, ...</summary>
        internal static DbCommand Create(Connection cn, string text, IList<object> positional)
        {
            var cmd = cn.Db.CreateCommand();
            int n = 0;
            if (!cn.IsSqlite && positional != null && positional.Count > 0)
            {
                var sb = new StringBuilder();
                char quote = '\0';
                foreach (char c in text)
                {
                    if (quote != '\0') { if (c == quote) quote = '\0'; sb.Append(c); }
                    else if (c == '\'' || c == '"') { quote = c; sb.Append(c); }
                    else if (c == '[') { quote = ']'; sb.Append(c); }
                    else if (c == '?') sb.Append("@p").Append(n++);
                    else sb.Append(c);
                }
                text = sb.ToString();
            }
            cmd.CommandText = text;
            if (positional != null)
                for (int i = 0; i < positional.Count; i++)
                    AddParameter(cmd, cn.IsSqlite ? null : "@p" + i, positional[i]);
            return cmd;
        }

        internal static void AddParameter(DbCommand cmd, string name, object value)
        {
            var p = cmd.CreateParameter();
            if (name != null) p.ParameterName = name;
            p.Value = value ?? DBNull.Value;
            cmd.Parameters.Add(p);
        }
    }
}
