/*
 * Helpers for comparing names and tables with case ignored. e and L both wrap String.Compare with
 * ignoreCase, v tests for equality and C tests for null or empty text.
 */
using EvdeFen.Sql;
using System;

namespace rno220L {
	internal class CNT {
		public static int e(string first, string second) {
			int r = String.Compare(first, second,
				/*ignoreCase*/true);
			return r;
		}

		public static int L(String first, String second) {
			int r = String.Compare(first, second,
				/*ignoreCase*/true);
			return r;
		}

		public static bool v(string first, string second) {
			bool r = e(first, second) == 0;
			return r;
		}

		/// <summary>
		/// The same reference matches at once. Catalogs, then schemas, must match only when the
		/// options support several and one side sets one, and the aliases decide the rest.
		/// String.Compare orders null before any text, so a null catalog against a set one fails,
		/// while two null aliases match.
		/// </summary>
		public static bool f(wO options, SqlTable first, SqlTable second) {
			if (first == second) {
				return true;
			}

			if (options != null) {
				if (options.qj(DbOptions.SupportsMultipleCatalogs, false) &&
						(first.GetCatalog() != null ||
						second.GetCatalog() != null)) {
					if (!v(first.GetCatalog(), second.GetCatalog())) {
						return false;
					}
				}

				if (options.qj(DbOptions.SupportsMultipleSchemas, false) &&
						(first.GetSchema() != null || second.GetSchema() != null)) {
					if (!v(first.GetSchema(), second.GetSchema())) {
						return false;
					}
				}
			}

			return v(first.GetAlias(), second.GetAlias());
		}

		public static bool C(string text) {
			bool r = text == null || text.Length == 0;
			return r;
		}
	}
}
