/*
 * Collects values through gV; b reduces them with CEV.M and the function code, clears them and
 * stores the result as the base value.
 */
using EvdeFen.Sql;

namespace rno220L {
	internal sealed class CNi : CNL {
		private YaZ<CFF> values = new YaZ<CFF>();

		public CNi() :
				base(null) {
		}

		public void b(int function, CEw engine) {
			CFF result = new CEV(engine).M(values, function);
			values.Clear();
			base.gV(result.Ij());
		}

		public override bool Ig() {
			bool r = values.gm() == 0 && base.Ig();
			return r;
		}

		public override void gV(object value) {
			values.Add((CFF)value);
		}
	}
}
