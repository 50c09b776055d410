// The rno220L types that the CData.Sql interfaces in QuickBooksOnlineEx3.ddx.g.cs name: a list
// (YaZ), a keyed table (CYK), and the shapes its delegates and fields name. Only the list and the
// table are read on the statement path; the others are declared for the interface signatures.
using System;
using System.Collections.Generic;

namespace rno220L {
	/// <summary>A list of items.</summary>
	public partial class YaZ<T> : List<T> {
		public YaZ() { }
		public YaZ(IEnumerable<T> items) : base(items) { }
	}

	/// <summary>A table of values by key.</summary>
	public partial class CYK<K, V> : Dictionary<K, V> {
	}

	/// <summary>A date-time value.</summary>
	public partial class Ei {
		public DateTime Value;
		public Ei() { }
		public Ei(DateTime value) { Value = value; }
	}

	/// <summary>Connection properties by name.</summary>
	public partial class CBu : Dictionary<string, string> {
		public CBu() : base(StringComparer.OrdinalIgnoreCase) { }
	}

	public partial class tO {}
	public partial struct lW {}
	public partial class JHF {}
	public partial class JHK {}
	public partial class JHn {}
	public partial struct zB {}
}
