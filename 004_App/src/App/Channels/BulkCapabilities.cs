/*
 * Reports three fixed bulk operations, the same for every table, catalog and schema.
 */
using CData.Sql;
namespace App.Channels
{
	internal class BulkCapabilities : ICapabilities
	{
		public string[] GetBulkOperations(string table, string catalog, string schema)
		{
			string[] operations = new string[] {"BULK_INSERT", "BULK_DELETE", "BULK_UPDATE"};
			return operations;
		}
	}
}
