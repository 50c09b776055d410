/*
 * Wraps a CYa column with a CSE comparer and caches the column's data type and hash code. The type
 * is set once, from table metadata in H or from Q. Q also converts the column's value through
 * CFY.N when the type differs from Ip. N swaps the held column for the one Eg returns, at most
 * once.
 */
using System;
using System.Collections.Generic;
using CData.Sql;

namespace rno220L {
  // QC
  internal class CSS : CSC<CYa> {
    bool detached;
    CSE comparer;
    int hashCode = -1; // Cached hashcode
    /// <summary>
    /// Int32.MinValue marks the type unknown; H and Q fill it only while unknown.
    /// </summary>
    int dataType = Int32.MinValue; // Data type
    public CSS(CYa column, CSE comparer)
      : base(column) {
      this.comparer = comparer;
    }
    /// <summary>
    /// Check Data Type of column
    /// </summary>
    public bool H(CET tables) {
      // False only when the type is unknown and tables.L has no info for the column.
      if (dataType != Int32.MinValue) {
        return true;
      }
      CYa col = base.b();
      ColumnInfo cInf = tables.L(col);
      if (cInf == null) {
        return false;
      }
      dataType = cInf.GetDataType();
      return true;
    }
    /// <summary>
    /// Get Data Type
    /// </summary>
    public int b() {
      // This int-returning b hides the inherited b, so the column is reached through base.b() or a
      // cast to CSC<CYa>.
      return dataType;
    }
    /// <summary>
    /// Set Data Type
    /// </summary>
    public void Q(int type, CEw settings) {
      if (dataType != Int32.MinValue || type == Int32.MinValue) {
        return;
      }
      dataType = type;
      CYa col = base.b();
      if (type != col.Ip()) {
        CFF vp = CFY.N(col, type, settings);
        col.gB(vp.Ij());
      }
    }
    /// <summary>
    /// Disassociate QC from other related objects.
    /// </summary>
    public void N(int minus) {
      if (detached) {
        return;
      }
      detached = true;
      CYa col = base.b();
      CYa novel = col.Eg();
      novel.Im(novel.Ej() - minus);
      N(novel);
    }
    /// <summary>
    /// Table Alias
    /// </summary>
    public string J() {
      string alias = base.b().El().GetAlias();
      return alias;
    }

    public bool e() {
      return base.b().IA();
    }
    public int S(CSS other) {
      return comparer.Compare(this, other);
    }
    public override int GetHashCode() {
      // The hash is built from the lowercased alias plus Eq; columns where e() holds keep -1 and
      // never equal another instance.
      if (hashCode == -1 && !e()) {
        hashCode = (base.b().El().GetAlias() + base.b().Eq()).ToLower().GetHashCode();
      }
      return hashCode;
    }
    public override bool Equals(object obj) {
      CSS other = obj as CSS;
      return (object)this == obj || (other != null && !e() && !other.e() && GetHashCode() == other.GetHashCode()
        && CNT.v(J(), other.J())
        && CNT.v(base.b().Eq(), ((CSC<CYa>)other).b().Eq()));
    }
    // PK comparer
    public sealed class IQ : CSE, IComparer<CSS> {
      CEw settings;
      public IQ(CEw settings) {
        this.settings = settings;
      }
      public int Compare(CSS x, CSS y) {
        if (x == y) {
          return 0;
        }
        CYa xCol = ((CSC<CYa>)x).b();
        CYa yCol = ((CSC<CYa>)y).b();
        // Columns that both pass IA are ordered by sV; otherwise by Eq, then by table alias.
        if (xCol.IA() && yCol.IA()) {
          return xCol.sV(yCol, settings);
        }
        int cmp = CNT.e(xCol.Eq(), yCol.Eq());
        if (cmp != 0) {
          return cmp;
        }
        return CNT.e(xCol.El().GetAlias(), yCol.El().GetAlias());
      }
    }
  }
}
