/*
 * Models a named item whose attributes live in one of two backing stores, an AttributeItem or an
 * IndexedRsbItem, chosen by the hashBased field that IsVector returns. Most RsbItem methods check
 * IsVector, then either forward to the matching store or throw a LoggingException when the
 * operation needs the other kind of store. An item can hold child items, and lookups called with
 * their search flag set fall through to those children in list order when the item itself has no
 * value. RestrictedItem replaces the store-based operations with versions built on GetAttr and
 * SetAttr. AboutItem, ProfileItem, LogItem and ContextItem override GetAttr, SetAttr,
 * MatchAttrNames and Select to answer from a RequestContext, a logger or a profile table.
 */
using System;

namespace App.Channels {

	/// <summary>
	/// The constructors and SetIsVector set the store that matches hashBased, and methods
	/// dereference that store without a null check.
	/// </summary>
	internal class RsbItem {
		public string Name = null;
		/// <summary>
		/// The default item is named "anonymous" and uses the AttributeItem store, with false
		/// passed to that store's constructor.
		/// </summary>
		public RsbItem() : this("anonymous", false, true) {
		}

		public RsbItem(string e) : this(e, false, true) {
		}

		/// <summary>
		/// When true, hashItem is used; IsVector returns this value unchanged.
		/// </summary>
		private bool hashBased = true;
		private AttributeItem hashItem = null;
		private IndexedRsbItem vectorItem = null;
		/// <summary>
		/// Guards FindValues, FindRawValue and CollectAttrNames against re-entry: while it is set,
		/// a nested call on the same item returns null or adds nothing. A child chain that leads
		/// back to this item therefore ends the walk instead of recursing without end.
		/// </summary>
		private bool resolving = false;
		/// <summary>
		/// Created lazily by AddChild, GetChildren, GetChildItems and CopyFrom. After Clone,
		/// Assign, SetChildren or ReplaceChildren it may be the same list object as another item's.
		/// </summary>
		private ItemList children = null;
		/// <summary>
		/// Null until the first accepted SetMetadata or GetMetadataTable call; keys are normalized
		/// through AttrNameParser.WP.
		/// </summary>
		private ColumnIndexTable metadata = null;
		/// <summary>
		/// q picks the store (true gives AttributeItem), and m is passed to that store's
		/// constructor.
		/// </summary>
		public RsbItem(string e, bool m, bool q) {
			Name = e;
			hashBased = q;
			if (this.IsVector()) {
				this.hashItem = new AttributeItem(m);
			} else {
				this.vectorItem = new IndexedRsbItem(m);
			}

		}

		public RsbItem(string e, AttributeItem m) {
			this.Name = e;
			this.hashBased = true;
			this.hashItem = m;
		}

		public RsbItem(string e, IndexedRsbItem m) {
			this.Name = e;
			this.hashBased = false;
			this.vectorItem = m;
		}

		/// <summary>
		/// Builds a separate item: the store is duplicated through AttributeItem.s or
		/// IndexedRsbItem.b, metadata entries are added again one by one, and raw values are set
		/// last. When m is true, the children are put into a new ItemList through l, so the copy's
		/// list object is not the source's list.
		/// </summary>
		public static RsbItem Copy(RsbItem e, bool m) {
			RsbItem q = null;
			if (e.IsVector()) {
				q = new RsbItem(e.Name, AttributeItem.s(e.hashItem));
			} else {
				q = new RsbItem(e.Name, IndexedRsbItem.b(e.vectorItem));
			}

			if (m && e.children != null) {
				q.children = new ItemList();
				q.children.l(e.children);
			}

			if (e.metadata != null) {
				// Each element the cursor yields is used as a key into the source metadata, and
				// goes through SetMetadata so it is normalized and filtered again.
				Cursor y = AttrNameParser.ls(e.metadata);
				while (y.CK()) {
					string z = (string) y.Cy();
					q.SetMetadata(z, (string) e.metadata.c(z));
				}
			}

			q.SetRawValues(e.GetRawValues());
			return q;
		}

		/// <summary>
		/// Unlike Copy, this puts the source's own children list on the clone when m is true, and
		/// it copies no metadata. On the AttributeItem path a new store is filled from
		/// GetAttributeHash, and a LoggingException from P is ignored, which leaves the store as
		/// its constructor made it. Raw values are copied on that path only; the IndexedRsbItem
		/// path relies on IndexedRsbItem.g alone.
		/// </summary>
		public static RsbItem Clone(RsbItem e, bool m) {
			string q = e.Name;
			bool y = e.IsVector();
			RsbItem z = null;
			if (y) {
				AttributeItem aa = new AttributeItem(e.HasValues());
				try {
					aa.P(e.GetAttributeHash());
				} catch (LoggingException) {
				}

				z = new RsbItem(q, aa);
				z.SetRawValues(e.GetRawValues());
			} else {
				IndexedRsbItem ad = IndexedRsbItem.g(e.vectorItem);
				z = new RsbItem(q, ad);
			}

			if (m) {
				z.children = e.children;
			}

			RsbItem ae = z;
			return ae;
		}

		/// <summary>
		/// Overwrites this item in place with the source's name, kind and store contents,
		/// installing a new store object rather than editing the old one. Children are taken by
		/// reference when m is true and kept otherwise, and this item's metadata is left as it was.
		/// Raw values are copied last, so they go into the newly installed store.
		/// </summary>
		public void Assign(RsbItem e, bool m) {
			this.Name = e.Name;
			if (e.IsVector()) {
				AttributeItem q = new AttributeItem(e.HasValues());
				try {
					q.P(e.GetAttributeHash());
				} catch (LoggingException) {
				}

				this.hashBased = true;
				this.hashItem = q;
			} else {
				IndexedRsbItem z = IndexedRsbItem.g(e.vectorItem);
				this.Name = e.Name;
				this.hashBased = false;
				this.vectorItem = z;
			}

			if (m) {
				this.children = e.children;
			}

			this.SetRawValues(e.GetRawValues());
		}

		/// <summary>
		/// Returns a new item with the same name and storage kind, holding only the attributes
		/// whose names match pattern e; children are searched when m is true. The new store gets
		/// the same value that HasValues reports for this item. For the AttributeItem store, each
		/// name receives a KeyValueList built from FindValues. For the other store, each name
		/// receives the single GetAttr result.
		/// </summary>
		public virtual RsbItem Select(string e, bool m) {
			bool q = false;
			if (this.IsVector()) {
				q = this.hashItem.l();
			} else {
				q = this.vectorItem.s();
			}

			RsbItem y = new RsbItem(this.Name, q, this.hashBased);
			KeyValueList z = this.MatchAttrNames(e, m);
			int aa = 0;
			// Names are visited in the order in which MatchAttrNames returned them.
			while (aa < z.J()) {
				string ab = (string) z.u(aa);
				if (this.hashBased) {
					y.ReplaceAttrValues(ab, new KeyValueList(this.FindValues(ab, m)));
				} else {
					y.SetAttr(ab, this.GetAttr(ab, m));
				}

				aa++;
			}

			RsbItem ad = y;
			return ad;
		}

		public bool HasValues() {
			bool e;
			if (this.IsVector()) {
				e = this.hashItem.l();
			} else {
				e = this.vectorItem.s();
			}

			return e;
		}

		public void SetFlag(bool e) {
			if (this.IsVector()) {
				this.hashItem.o(e);
			} else {
				this.vectorItem.J(e);
			}

		}

		/// <summary>
		/// The first child always goes into a freshly created list. Each later item is skipped when
		/// Contains finds it already present.
		/// </summary>
		public virtual void AddChild(RsbItem e) {
			if (this.children == null) {
				this.children = new ItemList();
			} else if (this.children.Contains(e)) {
				return;
			}

			this.children.Add(e);
		}

		/// <summary>
		/// Never returns null: an empty list is created and kept, so adding to the returned list
		/// adds children to this item.
		/// </summary>
		public virtual ItemList GetChildren() {
			if (this.children == null) {
				this.children = new ItemList();
			}

			return this.children;
		}

		/// <summary>
		/// Stores the caller's list object itself, so later changes to that list show up here; null
		/// makes lookups skip children.
		/// </summary>
		public virtual void SetChildren(ItemList e) {
			this.children = e;
		}

		/// <summary>
		/// Empties the list in place, which also empties it for any item holding the same list
		/// through Clone or Assign.
		/// </summary>
		public virtual void ClearChildren() {
			if (this.children != null) {
				this.children.Clear();
			}

		}

		public virtual void AppendAttr(string e, string m) {
			if (this.IsVector()) {
				this.hashItem.u(e, m);
			} else {
				this.vectorItem.J(e, m);
			}

		}

		/// <summary>
		/// A null, "*" or "*:*" pattern passes a null name list to the store. Any other pattern is
		/// expanded first by MatchAttrNames without searching children, so only this item's own
		/// matching names are passed on. A pattern that fails to parse gives an empty list.
		/// </summary>
		public virtual void ClearAttr(string e) {
			KeyValueList m = null;
			if (e != null && !e.Equals("*") && !e.Equals("*:*")) {
				m = this.MatchAttrNames(e, false);
			}

			if (this.IsVector()) {
				this.hashItem.l(m);
			} else {
				this.vectorItem.e(m);
			}

		}

		/// <summary>
		/// Only the AttributeItem store supports this; the other store throws.
		/// </summary>
		public ColumnIndexTable GetAttributeHash() {
			ColumnIndexTable e;
			if (this.IsVector()) {
				e = this.hashItem.N();
			} else {
				throw new LoggingException("rsbVectorItem", "The attribute hash is not available for the Vector items.");
			}

			return e;
		}

		public KeyValueList GetRawValues() {
			KeyValueList e;
			if (this.IsVector()) {
				e = this.hashItem.w();
			} else {
				e = this.vectorItem.P();
			}

			return e;
		}

		/// <summary>
		/// Adds to the list that GetRawValues returns; nothing is written back through
		/// SetRawValues.
		/// </summary>
		public void AddRawValue(string e) {
			KeyValueList m = this.GetRawValues();
			m.Add(e);
		}

		public void SetRawValues(KeyValueList e) {
			if (this.IsVector()) {
				this.hashItem.a(e);
			} else {
				this.vectorItem.D(e);
			}

		}

		/// <summary>
		/// Only this item's kind is checked, so e.hashItem or e.vectorItem is passed as it is, even
		/// when it is null. When m is true, e's children are appended through l to this item's
		/// list, which is created first if missing.
		/// </summary>
		public virtual void CopyFrom(RsbItem e, bool m) {
			if (this.IsVector()) {
				this.hashItem.u(e.hashItem);
			} else {
				this.vectorItem.i(e.vectorItem);
			}

			if (m && e.children != null) {
				if (this.children == null) {
					this.children = new ItemList();
				}

				this.children.l(e.children);
			}

		}

		/// <summary>
		/// Positional access needs the IndexedRsbItem store; the AttributeItem store throws.
		/// </summary>
		public int IndexOf(string e) {
			int m;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using a key index is not applicable for a hashtable based item.");
			}

			m = this.vectorItem.Y(e);
			return m;
		}

		/// <summary>
		/// Shorthand for GetAttr with the child search turned on.
		/// </summary>
		public string GetAttribute(string e) {
			string m = this.GetAttr(e, true);
			return m;
		}

		/// <summary>
		/// For the AttributeItem store, the name is parsed first, and a name the parser rejects
		/// yields null instead of an exception. The other store asks FindRawValue for position -1
		/// under the plain name.
		/// </summary>
		public virtual string GetAttr(string e, bool m) {
			ParsedAttrName q;
			string y;
			if (this.IsVector()) {
				q = AttrNameParser.s(e, this.hashItem.l());
				if (q == null) {
					y = null;
				} else {
					y = this.GetAttr(q, m);
				}
			} else {
				y = (string) this.FindRawValue(e, m, -1);
			}

			return y;
		}

		/// <summary>
		/// When U is set, every name matching the parsed pattern (this item's and, with m, its
		/// children's) is gathered into a table and joined into one string. Otherwise the values
		/// for T are fetched. With J set, F = -1 returns y.J() as text. Any other F counts from 1:
		/// F = 2 reads y.u(1) when y.J() is at least 2, and gives null otherwise. Without J, more
		/// than one value throws, one value is returned, and none gives null.
		/// </summary>
		public virtual string GetAttr(ParsedAttrName e, bool m) {
			string q = null;
			KeyValueList y = null;
			if (e.U) {
				ColumnIndexTable z = new ColumnIndexTable();
				this.CollectAttrNames(e, z, m);
				// string.Concat with a single object returns that object's ToString, or an empty
				// string for null.
				q = string.Concat((object) z.s());
			} else {
				y = this.FindValues(e.T, m);
				if (y != null) {
					if (e.J) {
						if (e.F == -1) {
							q = y.J().ToString();
						} else if (y.J() >= e.F) {
							q = (string) y.u(e.F - 1);
						}
					} else if (y.J() > 1) {
						throw new LoggingException("rsb:item", "More than one value is available for the attribute \'" + e.d + "\'. Please be explicit by using a name of the form attrname#1.");
					} else if (y.J() == 1) {
						q = (string) y.u(0);
					}
				}
			}

			return q;
		}

		public string GetAttrValueAt(string e, int m) {
			string q = this.GetAttrIndexed(e, true, m);
			return q;
		}

		/// <summary>
		/// q counts from 1 and is reduced by one before the lookup, so GetAttrValueAt(name, 1) asks
		/// FindRawValue for position 0; a q of 0 is rejected outright. For the AttributeItem store,
		/// the name must parse with neither J nor U set, and only its T part is looked up.
		/// </summary>
		public virtual string GetAttrIndexed(string e, bool m, int q) {
			if (q == 0) {
				throw new LoggingException("rsb:item", "Attribute value index cannot be 0. Attribute value index start from 1.");
			}

			q--;
			string y = null;
			if (this.IsVector()) {
				ParsedAttrName z = AttrNameParser.s(e, this.hashItem.l());
				if (z == null || z.J || z.U) {
					throw new LoggingException("rsb:item", "Invalid attribute name: \'" + e + "\'.");
				}

				y = (string) this.FindRawValue(z.T, m, q);
			} else {
				y = (string) this.FindRawValue(e, m, q);
			}

			return y;
		}

		/// <summary>
		/// Reads slot e of the list that GetValues returns. An index outside that list gives null,
		/// and a slot holding a KeyValueList throws. A string or null slot is returned as it is,
		/// and any other type throws with its type name.
		/// </summary>
		public virtual string GetAttrByIndex(int e) {
			string m;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using an index is not applicable for a hashtable based item.");
			}

			if (e >= 0 && e < this.vectorItem.o().J()) {
				if (this.vectorItem.u(e) is KeyValueList) {
					throw new LoggingException("rsb:item", "More than one value is available for the attribute at index \'" + e + "\'. Please be explicit by using the getAttr(index, arrayIndex) method.");
				}

				if (this.vectorItem.u(e) is string) {
					m = (string) this.vectorItem.u(e);
				} else if (this.vectorItem.u(e) == null) {
					m = null;
				} else {
					throw new LoggingException("rsbgetAttrCount", "Object type returned by getValue is not supported:" + this.vectorItem.u(e).GetType().Name);
				}
			} else {
				m = null;
			}

			return m;
		}

		/// <summary>
		/// Passes slot e and value position m straight to the store, with no range check here.
		/// </summary>
		public virtual string GetAttrAtIndex(int e, int m) {
			string q;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using an index is not applicable for a hashtable based item.");
			}

			q = this.vectorItem.o(e, m);
			return q;
		}

		public int CountAttr(string e) {
			int m = this.CountAttrValues(e, true);
			return m;
		}

		/// <summary>
		/// The value HasValues would report is read for both stores, but only the AttributeItem
		/// branch parses the name with it. There, a name that does not parse or has U set throws.
		/// With J set, the count is 1 when y.J() reaches F and y.J() otherwise: on three values, F
		/// = 2 counts 1 and F = 5 counts 3. The other store counts the values under the raw name. A
		/// missing attribute counts 0.
		/// </summary>
		public virtual int CountAttrValues(string e, bool m) {
			int q = 0;
			KeyValueList y = null;
			bool z;
			if (this.IsVector()) {
				z = this.hashItem.l();
			} else {
				z = this.vectorItem.s();
			}

			if (this.IsVector()) {
				ParsedAttrName aa = AttrNameParser.s(e, z);
				if (aa == null || aa.U) {
					throw new LoggingException("rsb:item", "Invalid attribute name: \'" + e + "\'.");
				}

				y = this.FindValues(aa.T, m);
				if (y != null) {
					if (aa.J && y.J() >= aa.F) {
						q = 1;
					} else {
						q = y.J();
					}
				}
			} else {
				y = this.FindValues(e, m);
				if (y != null) {
					q = y.J();
				}
			}

			int ab = q;
			return ab;
		}

		/// <summary>
		/// Uses the same slot rules as GetAttrByIndex but counts instead of failing: a KeyValueList
		/// slot gives its J(), a string gives 1, and null or an out-of-range index gives 0.
		/// </summary>
		public virtual int CountValuesAt(int e) {
			int m;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using an index is not applicable for a hashtable based item.");
			}

			if (e >= 0 && e < this.vectorItem.o().J()) {
				if (this.vectorItem.u(e) is KeyValueList) {
					m = ((KeyValueList) this.vectorItem.u(e)).J();
				} else if (this.vectorItem.u(e) is string) {
					m = 1;
				} else if (this.vectorItem.u(e) == null) {
					m = 0;
				} else {
					throw new LoggingException("rsbgetAttrCount", "Object type returned by getValue is not supported:" + this.vectorItem.u(e).GetType().Name);
				}
			} else {
				m = 0;
			}

			return m;
		}

		/// <summary>
		/// Reads raw position 0 under the plain name, with no parsing even for the AttributeItem
		/// store. A LoggingException becomes null; other exception types still propagate.
		/// </summary>
		public virtual string TryGetAttr(string e, bool m) {
			try {
				return (string) this.FindRawValue(e, m, 0);
			} catch (LoggingException) {
				return null;
			}
		}

		/// <summary>
		/// Looks in this item's own store first. Only when that gives null and m is set does it ask
		/// each child in list order, returning the first non-null answer, so the search is
		/// depth-first and earlier children win. The finally block clears the guard even when a
		/// store throws.
		/// </summary>
		public virtual KeyValueList FindValues(string e, bool m) {
			KeyValueList q = null;
			if (!this.resolving) {
				this.resolving = true;
				try {
					if (this.IsVector()) {
						q = this.hashItem.Y(e);
					} else {
						q = this.vectorItem.M(e);
					}

					if (q == null && m && this.children != null) {
						int y = 0;
						while (y < this.children.l()) {
							RsbItem z = (RsbItem) this.children.b(y);
							q = z.FindValues(e, m);
							if (q != null) {
								break;
							}

							y++;
						}
					}
				} finally {
					this.resolving = false;
				}
			}

			KeyValueList aa = q;
			return aa;
		}

		/// <summary>
		/// Same search order and guard as FindValues, but for the single value at zero-based
		/// position q.
		/// </summary>
		public virtual object FindRawValue(string e, bool m, int q) {
			object y = null;
			if (!this.resolving) {
				this.resolving = true;
				try {
					if (this.IsVector()) {
						y = this.hashItem.s(e, q);
					} else {
						y = this.vectorItem.k(e, q);
					}

					if (y == null && m && this.children != null) {
						int z = 0;
						while (z < this.children.l()) {
							RsbItem aa = (RsbItem) this.children.b(z);
							y = aa.FindRawValue(e, m, q);
							if (y != null) {
								break;
							}

							z++;
						}
					}
				} finally {
					this.resolving = false;
				}
			}

			object ab = y;
			return ab;
		}

		public virtual ItemList GetChildItems() {
			ItemList e;
			if (this.children == null) {
				this.children = new ItemList();
			}

			e = this.children;
			return e;
		}

		public KeyValueList ListAttrNames(string e) {
			KeyValueList m = this.MatchAttrNames(e, true);
			return m;
		}
		/// <summary>
		/// Unlike the lookups, this visits every child when q is set and adds into the same table
		/// m, so m ends up with names from this item and every reachable child.
		/// </summary>
		private void CollectAttrNames(ParsedAttrName e, ColumnIndexTable m, bool q) {
			if (!this.resolving) {
				this.resolving = true;
				try {
					if (this.IsVector()) {
						this.hashItem.a(e, m, q);
					} else {
						this.vectorItem.c(e, m, q);
					}

					if (q && this.children != null) {
						int y = 0;
						while (y < this.children.l()) {
							RsbItem z = (RsbItem) this.children.b(y);
							z.CollectAttrNames(e, m, q);
							y++;
						}
					}
				} finally {
					this.resolving = false;
				}
			}

		}

		/// <summary>
		/// A null pattern means "*:*". A pattern the parser rejects gives an empty list instead of
		/// throwing. Otherwise the collected table is walked with the cursor from
		/// AttrNameParser.ls, and each element is added in cursor order, unsorted.
		/// </summary>
		public virtual KeyValueList MatchAttrNames(string e, bool m) {
			ColumnIndexTable q = new ColumnIndexTable();
			if (e == null) {
				e = "*:*";
			}

			bool y;
			if (this.IsVector()) {
				y = this.hashItem.l();
			} else {
				y = this.vectorItem.s();
			}

			ParsedAttrName z = AttrNameParser.s(e, y);
			KeyValueList ae;
			if (z == null) {
				ae = new KeyValueList();
			} else {
				this.CollectAttrNames(z, q, m);
				KeyValueList aa = new KeyValueList();
				Cursor ab = AttrNameParser.ls(q);
				while (ab.CK()) {
					aa.Add(ab.Cy());
				}

				ae = aa;
			}

			return ae;
		}

		/// <summary>
		/// Passes true as the store's last argument and returns the store's result, reporting false
		/// instead of throwing on a LoggingException.
		/// </summary>
		public virtual bool TrySetAttr(string e, string m) {
			bool y;
			try {
				y = this.SetAttrCore(e, m, -1, true);
			} catch (LoggingException) {
				y = false;
			}

			return y;
		}

		public virtual void SetAttr(string e, string m) {
			this.SetAttrCore(e, m, -1, false);
		}

		public virtual void SetAttrIndexed(string e, string m, int q) {
			this.SetAttrCore(e, m, q, false);
		}

		/// <summary>
		/// For the AttributeItem store, the name is validated as in GetAttrIndexed and its X part
		/// becomes the key; the other store takes the name unchanged.
		/// </summary>
		public void SetAttrValues(string e, KeyValueList m) {
			if (this.IsVector()) {
				ParsedAttrName q = AttrNameParser.s(e, this.hashItem.l());
				if (q == null || q.J || q.U) {
					throw new LoggingException("rsb:item", "Invalid attribute name: \'" + e + "\'.");
				}

				this.ReplaceAttrValues(q.X, m);
			} else {
				this.ReplaceAttrValues(e, m);
			}
		}

		/// <summary>
		/// q reaches only the IndexedRsbItem store; the AttributeItem store never sees it, so
		/// SetAttrIndexed on such an item acts like SetAttr.
		/// </summary>
		private bool SetAttrCore(string e, string m, int q, bool y) {
			bool z;
			if (this.IsVector()) {
				z = this.hashItem.r(e, m, y);
			} else {
				z = this.vectorItem.F(e, m, q, y);
			}

			return z;
		}

		/// <summary>
		/// Throws when slot e holds a KeyValueList; note that the store call takes the value first
		/// and the index second.
		/// </summary>
		public virtual void SetAttrAtIndex(int e, string m) {
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using an index is not applicable for a hashtable based item.");
			}

			if (this.vectorItem.u(e) is KeyValueList) {
				throw new LoggingException("rsb:item", "More than one value is available for the attribute at index \'" + e + "\'. Please be explicit by using the getAttr(index, arrayIndex, aval) method.");
			}

			this.vectorItem.F(m, e);
		}

		public virtual void SetAttrValueAt(int e, string m, int q) {
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Using an index is not applicable for a hashtable based item.");
			}

			this.vectorItem.k(m, e, q);
		}

		public virtual void ReplaceChildren(ItemList e) {
			this.children = e;
		}

		public virtual void ReplaceAttr(string e, string m) {
			if (this.IsVector()) {
				this.hashItem.WT(e, m);
			} else {
				this.vectorItem.t(e, m, -1);
			}

		}

		/// <summary>
		/// Acts only when IsVector is true; for the other store it does nothing.
		/// </summary>
		public virtual void ReplaceVectorAttr(string e, string m) {
			if (this.IsVector()) {
				this.hashItem.WT(e, m);
			}

		}

		public virtual void ReplaceAttrValues(string e, KeyValueList m) {
			if (this.IsVector()) {
				this.hashItem.WT(e, m);
			} else {
				this.vectorItem.r(e, m);
			}

		}

		public void SetAttributeHash(ColumnIndexTable e) {
			if (this.IsVector()) {
				this.hashItem.P(e);
			} else {
				throw new LoggingException("rsbVectorItem", "Hashes are not supported in vector based items.");
			}
		}

		public override string ToString() {
			string e;
			if (this.IsVector()) {
				e = this.hashItem.ToString();
			} else {
				e = this.vectorItem.ToString();
			}

			return e;
		}

		/// <summary>
		/// Does nothing when the requested kind already holds. Otherwise it installs a new store
		/// built with false and drops the old one, losing its values, while children and metadata
		/// stay. SetIsVector(true) sets hashBased to false, so IsVector then returns false and the
		/// IndexedRsbItem store is used.
		/// </summary>
		public void SetIsVector(bool e) {
			if (this.hashBased != !e) {
				this.hashBased = !e;
				if (this.hashBased) {
					this.hashItem = new AttributeItem(false);
					this.vectorItem = null;
				} else {
					this.hashItem = null;
					this.vectorItem = new IndexedRsbItem(false);
				}
			}
		}

		public ColumnIndexTable GetKeyOrder() {
			ColumnIndexTable e;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Getting key index is not applicable for a hashtable based item.");
			}

			e = this.vectorItem.u();
			return e;
		}

		public void SetKeyOrder(ColumnIndexTable e) {
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Setting key index is not applicable for a hashtable based item.");
			}

			this.vectorItem.t(e);
		}

		/// <summary>
		/// The negation of IsVector, so it is true for the IndexedRsbItem store.
		/// </summary>
		public bool IsHashBased() {
			bool e = !this.IsVector();
			return e;
		}

		public KeyValueList GetValues() {
			KeyValueList e;
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Getting values is not applicable for a hashtable based item.");
			}

			e = this.vectorItem.o();
			return e;
		}

		public void SetValues(KeyValueList e) {
			if (this.IsVector()) {
				throw new LoggingException("rsbHashItem", "Setting values is not applicable for a hashtable based item.");
			}

			this.vectorItem.o(e);
		}

		public bool IsVector() {
			bool e = this.hashBased;
			return e;
		}

		/// <summary>
		/// The key goes through AttrNameParser.WP first, so lookups use the same normalized key
		/// that SetMetadata stored. A null from WP or an absent table gives null.
		/// </summary>
		public virtual string GetMetadata(string e) {
			string m = null;
			string q;
			if ((m = AttrNameParser.WP(e)) == null) {
				q = null;
			} else if (this.metadata == null) {
				q = null;
			} else {
				q = (string) this.metadata.c(m);
			}

			return q;
		}

		/// <summary>
		/// Returns the live table, creating it if needed; entries put into it directly skip the
		/// normalization that SetMetadata applies.
		/// </summary>
		public virtual ColumnIndexTable GetMetadataTable() {
			ColumnIndexTable e;
			if (this.metadata == null) {
				this.metadata = new ColumnIndexTable();
			}

			e = this.metadata;
			return e;
		}

		/// <summary>
		/// Skips silently when AttrNameParser.b returns true for the key or the value, or when WP
		/// yields null. The assignment inside the condition replaces e with the normalized key
		/// before it is stored.
		/// </summary>
		public virtual void SetMetadata(string e, string m) {
			if (!(AttrNameParser.b(e) || AttrNameParser.b(m) || (e = AttrNameParser.WP(e)) == null)) {
				if (this.metadata == null) {
					this.metadata = new ColumnIndexTable();
				}

				this.metadata.M(e, m);
			}

		}

		/// <summary>
		/// Removes the entry only when its stored value equals m exactly. Skips under the same
		/// conditions as SetMetadata, and also when there is no table.
		/// </summary>
		public virtual void RemoveMetadata(string e, string m) {
			if (!(this.metadata == null || AttrNameParser.b(e) || AttrNameParser.b(m) || (e = AttrNameParser.WP(e)) == null)) {
				string q = (string) this.metadata.c(e);
				if (q != null && q.Equals(m)) {
					this.metadata.Remove(e);
				}
			}

		}
	}

	/// <summary>
	/// GetAttr, SetAttr, AppendAttr, ClearAttr and CopyFrom throw here. The remaining overrides are
	/// built on GetAttr and SetAttr, so a subclass that overrides those two gets lookups, counting
	/// and replacement. Metadata calls do nothing.
	/// </summary>
	internal class RestrictedItem : RsbItem {
		/// <summary>
		/// Appears in every error message; each subclass constructor sets its own value.
		/// </summary>
		public string ItemKind = "_dyntemp";

		public override void CopyFrom(RsbItem e, bool m) {
			throw new LoggingException("rsb:item", "CopyFrom operation is not supported by " + this.ItemKind);
		}

		/// <summary>
		/// Accepts only index 1 and maps it to GetAttr; any other index throws.
		/// </summary>
		public override string GetAttrIndexed(string e, bool m, int q) {
			string z;
			if (q == 1) {
				z = this.GetAttr(e, m);
			} else {
				throw new LoggingException("rsb:item", "Invalid index, there is only a single value for the attribute " + e + " in item " + this.ItemKind);
			}

			return z;
		}

		/// <summary>
		/// Counts 1 or 0 depending on whether GetAttr returns a value. Unlike FindValues,
		/// exceptions from GetAttr are not caught here.
		/// </summary>
		public override int CountAttrValues(string e, bool m) {
			int q = 1;
			if (this.GetAttr(e, m) == null) {
				q = 0;
			}

			int z = q;
			return z;
		}

		public override string GetAttr(string e, bool m) {
			throw new LoggingException("rsb:item", "getAttr operation is not supported by " + this.ItemKind);
		}

		/// <summary>
		/// Wraps the GetAttr value in a one-element list. Returns null when GetAttr gives null or
		/// throws, and any exception is swallowed, so on this base class the result is always null.
		/// </summary>
		public override KeyValueList FindValues(string e, bool m) {
			KeyValueList q = new KeyValueList();
			string z = null;
			try {
				z = this.GetAttr(e, m);
			} catch (System.Exception) {
			}

			if (z != null) {
				q.Add(z);
			} else {
				q = null;
			}

			KeyValueList ab = q;
			return ab;
		}

		/// <summary>
		/// Writes only the first value of m and ignores any failure; a null m, or one whose J() is
		/// 0, writes nothing.
		/// </summary>
		public override void ReplaceAttrValues(string e, KeyValueList m) {
			if (m != null && m.J() > 0) {
				try {
					this.SetAttr(e, (string) m.u(0));
				} catch (System.Exception) {
				}
			}

		}

		public override void ReplaceAttr(string e, string m) {
			try {
				this.SetAttr(e, m);
			} catch (System.Exception) {
			}

		}

		public override KeyValueList MatchAttrNames(string e, bool m) {
			KeyValueList q = new KeyValueList();
			KeyValueList z = q;
			return z;
		}

		public override void SetMetadata(string e, string m) {
		}

		public override void RemoveMetadata(string e, string m) {
		}

		/// <summary>
		/// Any exception from SetAttr, not only a LoggingException, yields false; a SetAttr that
		/// returns normally yields true.
		/// </summary>
		public override bool TrySetAttr(string e, string m) {
			bool z;
			try {
				this.SetAttr(e, m);
				z = true;
			} catch (System.Exception) {
				z = false;
			}

			return z;
		}

		public override void SetAttr(string e, string m) {
			throw new LoggingException("rsb:item", "setAttr operation is not supported by " + this.ItemKind);
		}

		public override void AppendAttr(string e, string m) {
			throw new LoggingException("rsb:item", "AppendAttr operation is not supported by " + this.ItemKind);
		}

		public override string GetMetadata(string e) {
			string m = null;
			return m;
		}

		public override void ClearAttr(string e) {
			throw new LoggingException("rsb:item", "ClearAttr operation is not supported by " + this.ItemKind);
		}

		/// <summary>
		/// Returns a new empty table on every call, so entries added to it are not kept.
		/// </summary>
		public override ColumnIndexTable GetMetadataTable() {
			ColumnIndexTable e = new ColumnIndexTable();
			return e;
		}
	}

	internal sealed class AboutItem : RestrictedItem {
		public string Selector = "*";
		private RequestContext request = null;
		/// <summary>
		/// MatchAttrNames returns these seven names.
		/// </summary>
		internal KeyValueList KnownAttributes = new KeyValueList();
		public AboutItem(RequestContext e) {
			this.ItemKind = "_about";
			this.request = e;
			KnownAttributes.Add("nodeid");
			KnownAttributes.Add("ec2nodeid");
			KnownAttributes.Add("ec2instanceid");
			KnownAttributes.Add("sno");
			KnownAttributes.Add("approot");
			KnownAttributes.Add("appbin");
			KnownAttributes.Add("env");
		}

		/// <summary>
		/// Creates a fresh item over the same request, with e stored in Selector.
		/// </summary>
		public override RsbItem Select(string e, bool m) {
			AboutItem q = new AboutItem(this.request);
			q.Selector = e;
			RsbItem z = q;
			return z;
		}

		/// <summary>
		/// Compares e with each name through StringUtil.N. nodeid comes from NodeIdentity.In, sno,
		/// approot and appbin come from fields of request.x, and env comes from AppSettings.c. Each
		/// of these becomes an empty string when null; any other name gives null. m is not used.
		/// </summary>
		public override string GetAttr(string e, bool m) {
			string q;
			if (StringUtil.N(e, "nodeid")) {
				q = NodeIdentity.In() == null ? "" : NodeIdentity.In();
			} else if (StringUtil.N(e, "sno")) {
				q = this.request.x.t == null ? "" : this.request.x.t;
			} else if (StringUtil.N(e, "approot")) {
				q = this.request.x.g == null ? "" : this.request.x.g;
			} else if (StringUtil.N(e, "appbin")) {
				q = this.request.x.B == null ? "" : this.request.x.B;
			} else if (StringUtil.N(e, "env")) {
				q = AppSettings.c == null ? "" : AppSettings.c;
			} else {
				q = null;
			}

			return q;
		}

		/// <summary>
		/// Returns the KnownAttributes list object itself whatever the pattern, so a caller that
		/// changes the list changes this item's names.
		/// </summary>
		public override KeyValueList MatchAttrNames(string e, bool m) {
			if (e == null) {
				e = "*";
			}

			KeyValueList q = this.KnownAttributes;
			return q;
		}

		/// <summary>
		/// Writes are ignored without error, so TrySetAttr reports true and ReplaceAttr returns
		/// quietly.
		/// </summary>
		public override void SetAttr(string e, string m) {
		}
	}

	internal sealed class ProfileItem : RestrictedItem, IProfileItem {
		public string ProfileFilter = "*";
		private RequestContext request = null;
		private ICommand command = null;
		/// <summary>
		/// Filled only by LoadProfiles; GetAttr and MatchAttrNames read it after sending a request.
		/// </summary>
		private ColumnIndexTable profiles = new ColumnIndexTable();
		public static string ProfileKind = "_profile";
		public ProfileItem(RequestContext e) {
			this.request = e;
			this.ItemKind = ProfileItem.ProfileKind;
		}

		/// <summary>
		/// The new item shares the request but starts with an empty profile table of its own.
		/// </summary>
		public override RsbItem Select(string e, bool q) {
			ProfileItem z = new ProfileItem(this.request);
			z.ProfileFilter = e;
			RsbItem aa = z;
			return aa;
		}

		/// <summary>
		/// Sends an action=get request under "rsbProfile" through request.Q, passing this item and
		/// two fresh items from request.P. It then returns whatever the profiles table holds for e
		/// after that call, or null.
		/// </summary>
		public override string GetAttr(string e, bool q) {
			RsbItem z = this.request.P();
			z.SetAttr("action", "get");
			RsbItem aa = this.request.P();
			RsbItem ab = this.request.P();
			this.request.Q("rsbProfile", z, this, aa, ab);
			string ad = (string) this.profiles.c(e);
			return ad;
		}

		/// <summary>
		/// A null value sends action=delete with an empty value under "profile:" plus e; any other
		/// value sends action=update with that value. The local table is not changed here.
		/// </summary>
		public override void SetAttr(string e, string q) {
			RsbItem z = this.request.P();
			if (q == null) {
				z.SetAttr("action", "delete");
				z.SetAttr("profile:" + e, "");
			} else {
				z.SetAttr("action", "update");
				z.SetAttr("profile:" + e, q);
			}

			RsbItem aa = this.request.P();
			RsbItem ab = this.request.P();
			this.request.Q("rsbProfile", z, this, aa, ab);
		}

		/// <summary>
		/// A filter other than "*" replaces the pattern, and each name must match both the pattern
		/// and the filter through WildcardMatcher.u. Any failure of the refresh request is
		/// swallowed, so the names already held are still listed, sorted.
		/// </summary>
		public override KeyValueList MatchAttrNames(string e, bool q) {
			KeyValueList z = new KeyValueList();
			if (e == null) {
				e = "*";
			}

			if (!ProfileFilter.Equals("*")) {
				e = this.ProfileFilter;
			}

			try {
				RsbItem aa = this.request.P();
				aa.SetAttr("action", "get");
				RsbItem ab = this.request.P();
				RsbItem ad = this.request.P();
				this.request.Q("rsbProfile", aa, this, ab, ad);
			} catch (System.Exception) {
			}

			Cursor af = this.profiles.c();
			while (af.CK()) {
				string ag = (string) af.Cy();
				if (WildcardMatcher.u(ag, e) && WildcardMatcher.u(ag, this.ProfileFilter)) {
					z.Add(ag);
				}
			}

			z.Sort();
			KeyValueList ah = z;
			return ah;
		}

		/// <summary>
		/// Rebuilds the table from q. Each attribute name matching "profile:*" (children included,
		/// through ListAttrNames) is read with GetAttribute. Its value is stored under the key that
		/// StringUtil.h gives for the name and the prefix length, 8.
		/// </summary>
		public void LoadProfiles(RequestContext e, RsbItem q) {
			KeyValueList z = q.ListAttrNames("profile:*");
			// Cleared first, so names no longer present on q drop out of the table.
			this.profiles.Clear();
			int aa = 0;
			while (aa < z.J()) {
				string ab = (string) z.u(aa);
				string ad = q.GetAttribute(ab);
				ab = StringUtil.h(ab, "profile:".Length);
				this.profiles.M(ab, ad);
				aa++;
			}

		}
	}

	internal sealed class LogItem : RestrictedItem {
		/// <summary>
		/// These hold the last message stored per level; they change only when SetAttr finds a
		/// logger.
		/// </summary>
		internal string InfoMessage = "";
		internal string ErrorMessage = "";
		internal string WarningMessage = "";
		public static string LogKind = "_log";
		internal ActivityLogger Logger = null;
		internal RequestContext Context = null;
		public LogItem(RequestContext m) {
			this.ItemKind = LogItem.LogKind;
			this.Context = m;
		}

		/// <summary>
		/// Returns this same instance, so the pattern is ignored and changes made through the
		/// result affect this item.
		/// </summary>
		public override RsbItem Select(string m, bool q) {
			RsbItem z = this;
			return z;
		}

		/// <summary>
		/// Level names are compared after ToLower, so "Error" reads ErrorMessage. Any other name
		/// gives null, and a null name throws NullReferenceException.
		/// </summary>
		public override string GetAttr(string m, bool q) {
			string z;
			if (m.ToLower().Equals("info")) {
				z = this.InfoMessage;
			} else if (m.ToLower().Equals("error")) {
				z = this.ErrorMessage;
			} else if (m.ToLower().Equals("warning")) {
				z = this.WarningMessage;
			} else {
				z = null;
			}

			return z;
		}

		/// <summary>
		/// The logger is taken from Context.csj on first use and kept once it is non-null; while it
		/// is null, the call stores nothing and logs nothing. For info, error or warning, the
		/// message is stored and passed to Logger.u with Context.x.H and the lowercase level; other
		/// names are ignored.
		/// </summary>
		public override void SetAttr(string m, string q) {
			if (this.Logger == null) {
				this.Logger = this.Context.csj;
			}

			if (this.Logger != null) {
				if (m.ToLower().Equals("info")) {
					this.InfoMessage = q;
					this.Logger.u(this.Context.x.H, "info", q);
				} else if (m.ToLower().Equals("error")) {
					this.ErrorMessage = q;
					this.Logger.u(this.Context.x.H, "error", q);
				} else if (m.ToLower().Equals("warning")) {
					this.WarningMessage = q;
					this.Logger.u(this.Context.x.H, "warning", q);
				}
			}

		}

		/// <summary>
		/// Returns a new list holding the three level names whatever the pattern.
		/// </summary>
		public override KeyValueList MatchAttrNames(string m, bool q) {
			KeyValueList z = new KeyValueList();
			z.Add("error");
			z.Add("info");
			z.Add("warning");
			KeyValueList aa = z;
			return aa;
		}
	}

	internal sealed class ContextItem : RestrictedItem {
		public string ContextScope = "*";
		private RequestContext request = null;
		public ContextItem(RequestContext e) {
			this.request = e;
			this.ItemKind = "_context";
		}

		/// <summary>
		/// The new item shares the request, and e becomes the scope that MatchAttrNames applies.
		/// </summary>
		public override RsbItem Select(string e, bool m) {
			ContextItem q = new ContextItem(this.request);
			q.ContextScope = e;
			RsbItem z = q;
			return z;
		}

		/// <summary>
		/// "_context" returns the text "CONTEXT". Any other name is resolved with request.Wi and
		/// flattened into one comma-separated string over its sorted attribute names. A name with
		/// at most one value gives name=value, and one with several gives name#1=...,name#2=...: a
		/// holding "x" and b holding "1" and "2" give "a=x,b#1=1,b#2=2". Null values become empty
		/// text, and an unresolved item gives "".
		/// </summary>
		public override string GetAttr(string e, bool m) {
			string ah;
			if (e.Equals("_context")) {
				ah = "CONTEXT";
			} else {
				RsbItem q = this.request.Wi(e);
				string z = "";
				if (q != null) {
					KeyValueList aa = q.ListAttrNames("*");
					aa.Sort();
					int ab = 0;
					while (ab < aa.J()) {
						if (ab != 0) {
							z += ",";
						}

						string ad = (string) aa.b(ab);
						int ae = q.CountAttr(ad);
						if (ae <= 1) {
							string af = q.GetAttribute(ad);
							if (af == null) {
								af = "";
							}

							z = z + ad + "=" + af;
						} else {
							for (int ag = 1; ag <= ae; ag++) {
								if (ag != 1) {
									z += ",";
								}

								string af = q.GetAttrValueAt(ad, ag);
								if (af == null) {
									af = "";
								}

								z = z + ad + "#" + ag + "=" + af;
							}
						}

						ab++;
					}
				}

				ah = z;
			}

			return ah;
		}

		public override void SetAttr(string e, string m) {
			// The name must contain "settings:", otherwise a LoggingException is thrown.
			// StringUtil.h then gets the name with the length 9, and its result goes through
			// Helpers.kN before the comparison. Only outputformat (stored in request.x.u) and
			// outputformatoptions (stored in request.x.f) are accepted; anything else throws.
			int q = e.IndexOf("settings:");
			if (q == -1) {
				throw new LoggingException("rsb:context", "You can only change the settings using the context object.");
			}

			string z = StringUtil.h(e, "settings:".Length);
			z = Helpers.kN(z);
			if (z.Equals("outputformat")) {
				request.x.u = m;
			} else {
				if (!z.Equals("outputformatoptions")) {
					throw new LoggingException("rsb:context", "Invalid setting " + e);
				}

				request.x.f = m;
			}

		}

		/// <summary>
		/// Names come from the cursor of request.t(). Each must match both the pattern (null
		/// meaning "*") and ContextScope through WildcardMatcher.u, and the result is sorted.
		/// </summary>
		public override KeyValueList MatchAttrNames(string e, bool m) {
			if (e == null) {
				e = "*";
			}

			KeyValueList q = new KeyValueList();
			Cursor z = this.request.t().c();
			while (z.CK()) {
				string aa = (string) z.Cy();
				if (WildcardMatcher.u(aa, e) && WildcardMatcher.u(aa, this.ContextScope)) {
					q.Add(aa);
				}
			}

			q.Sort();
			KeyValueList ab = q;
			return ab;
		}
	}
}
