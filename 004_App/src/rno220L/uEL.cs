/*
 * Returns the same three bulk operation names on every call, whatever schema, table or stored
 * procedure is passed.
 */
namespace rno220L {
	internal class uEL : LC {
		public string[] lz(string schema, string table, string sproc) {
			string[] array = new string[]
			{
				"BULK_INSERT",
				"BULK_DELETE",
				"BULK_UPDATE"
			};
			return array;
		}
	}
}
