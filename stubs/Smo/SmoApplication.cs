// Stands in for SQL Server Management Objects' server enumeration (Microsoft.SqlServer.Management.Smo.SmoApplication).
// The served SMO package fails under Mono (SqlDataSourceEnumerator.GetDataSources is not implemented there), and a
// network broadcast is not wanted: the servers listed are those named, separated by ';', in the app setting
// "SmoSqlServers" or the environment variable SMO_SQLSERVERS (e.g. "127.0.0.1,14330;HOST\SQLEXPRESS").
using System;
using System.Configuration;
using System.Data;
using System.Linq;

namespace Microsoft.SqlServer.Management.Smo
{
    public class SmoApplication
    {
        /// <summary>One row per listed server: Name, Server, Instance, IsClustered, Version, IsLocal.</summary>
        public static DataTable EnumAvailableSqlServers(bool localOnly)
        {
            var table = new DataTable("SqlServers");
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Server", typeof(string));
            table.Columns.Add("Instance", typeof(string));
            table.Columns.Add("IsClustered", typeof(bool));
            table.Columns.Add("Version", typeof(string));
            table.Columns.Add("IsLocal", typeof(bool));
            foreach (var name in ServerNames())
            {
                int slash = name.IndexOf('\\');
                string server = slash < 0 ? name : name.Substring(0, slash);
                string instance = slash < 0 ? "" : name.Substring(slash + 1);
                bool isLocal = IsLocalHost(server.Split(',')[0].Trim());
                if (localOnly && !isLocal) continue;
                table.Rows.Add(name, server, instance, false, DBNull.Value, isLocal);
            }
            return table;
        }

        public static DataTable EnumAvailableSqlServers() => EnumAvailableSqlServers(false);

        private static string[] ServerNames()
        {
            string list = null;
            try { list = ConfigurationManager.AppSettings["SmoSqlServers"]; } catch (ConfigurationErrorsException) { }
            if (string.IsNullOrEmpty(list)) list = Environment.GetEnvironmentVariable("SMO_SQLSERVERS") ?? "";
            return list.Split(';').Select(s => s.Trim()).Where(s => s.Length > 0).Distinct(StringComparer.OrdinalIgnoreCase).ToArray();
        }

        private static bool IsLocalHost(string host) =>
            new[] { ".", "(local)", "localhost", "127.0.0.1", "::1", Environment.MachineName }.Contains(host, StringComparer.OrdinalIgnoreCase);
    }
}
