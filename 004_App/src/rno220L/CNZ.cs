/*
 * Builds a delimited string from successive values. U turns each value into text: null for an
 * empty value, engine conversion for a non-string type and a cast for a string. It puts a
 * delimiter before every value except the first, taken from the first argument's text, or a comma
 * when there is no argument or its text is null. Ig stays true until the first U and Ij then
 * returns the joined text.
 */
using EvdeFen.Sql;

namespace rno220L {
	internal sealed class CNZ : CNL {
		private CBB builder;
		private string separator = ",";

		public CNZ() :
				base(null) {
		}

		private string ToText(CFF value, CEw engine) {
			string r;
			if (value.Ig()) {
				r = null;
			}
			else if (value.II() != CFY.SU.q.U()) {
				r = engine.EB(true).Ns(value.Ij());
			}
			else {
				r = (string)value.Ij();
			}
			return r;
		}

		public void U(CFF value, YaZ<CFF> arguments, CEw engine) {
			string text = ToText(value, engine);
			if (builder == null) {
				builder = new CBB();
			}
			else {
				string delimiter = null;
				if (arguments != null && arguments.gm() > 0) {
					CFF first = arguments.jh(0);
					delimiter = ToText(first, engine);
					if (delimiter == null) {
						delimiter = separator;
					}
				}

				builder.AR(delimiter == null ? separator : delimiter);
			}

			builder.AR(text);
		}

		public override bool Ig() {
			bool r = builder == null;
			return r;
		}

		public override void gV(object value) {
		}

		public override object Ij() {
			object r = Ig() ? null : builder.ToString();
			return r;
		}
	}
}
