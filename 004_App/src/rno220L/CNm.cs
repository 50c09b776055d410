/*
 * Supplies the limit and offset for CNj through Vj and Vg, reading them from the
 * SqlSelectUnionStatement held by the scope.
 */
using EvdeFen.Sql;

namespace rno220L {
	internal class CNm : CNj {

		public CNm(CEw engine, Cuw context, CYY query) :
				base(engine, context, query) {
		}

		protected override int Vj(ChL<CEw> scope) {
			SqlSelectUnionStatement statement = (SqlSelectUnionStatement)scope.L();
			int rLimit = statement.GetLimit();
			return rLimit;
		}

		protected override int Vg(ChL<CEw> scope) {
			SqlSelectUnionStatement statement = (SqlSelectUnionStatement)scope.L();
			int rOffset = statement.GetOffset();
			return rOffset;
		}
	}
}
