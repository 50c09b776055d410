/*
 * Represents one comparison on a CSS column, with its ComparisonType and a CSY option, and reduces
 * pairs of comparisons on the same column. IV.M fixes both columns' data type, then picks a
 * handler from matrix by the two ranks from t. That handler returns zero, one or two comparisons.
 * Handlers that only override Oh to swap their arguments reuse a base rule for the mirrored cell,
 * and IU orders comparisons by column value, then by rank.
 */
using System;
using System.Collections.Generic;
using CData.Sql;

namespace rno220L {
  internal class CSN : CSC<CSS> {
    ComparisonType comparison;
    CSY option;
    public CSN(CSS column, ComparisonType cmp, CSY op) : base(column) {
      comparison = cmp;
      option = op;
    }
    public ComparisonType r() {
      return comparison;
    }
    /// <summary>
    /// True when the stored option is at or above nullOption in CSY order; CSa.x keeps only
    /// comparisons where this holds.
    /// </summary>
    public bool o(CSY nullOption) {
      return option.CompareTo(nullOption) >= 0;
    }
    /// <summary>
    /// Column
    /// </summary>
    public CSS C() {
      CSS prop = b();
      return prop;
    }
    public CSN[] U(CSN other, int colType, CEw settings) {
      return IV.M(this, other, colType, settings);
    }
    /// <summary>
    /// Value of comparison
    /// </summary>
    public SqlExpression w() {
      // C() gives a CSS whose own b() returns the data type, so the cast to CSC<CYa> reaches the
      // inherited b() that returns the column.
      CYa col = ((CSC<CYa>)C()).b();
      if (!col.IA()) {
        return null;
      }
      // An expression already held by the column wins; otherwise one is built from Ig, Ip and Ij.
      SqlExpression exp = col.Es();
      if (exp != null) {
        return exp;
      }
      exp = col.Ig() ? new SqlValueExpression(SqlValue.GetNullValueInstance())
        : new SqlValueExpression(new SqlValue(col.Ip(), col.Ij(), (SourceDataTimeFormats)null));
      return exp;
    }
    /// <summary>
    /// Ranking
    /// </summary>
    public int t() {
      // Ranks run from 0 for SMALLER to 4 for BIGGER and index both dimensions of matrix; any
      // other type gives 5, whose row and column return both comparisons unchanged.
      switch (comparison) {
        case ComparisonType.SMALLER:
          return 0;
        case ComparisonType.SMALLER_EQUAL:
          return 1;
        case ComparisonType.EQUAL:
          return 2;
        case ComparisonType.BIGGER_EQUAL:
          return 3;
        case ComparisonType.BIGGER:
          return 4;
      }
      return 5;
    }
    // Comparison comparer
    public sealed class IU : CSh, IComparer<CSN> {
      CEw settings;
      public IU(CEw settings) {
        this.settings = settings;
      }
      public CEw Bp() {
        return settings;
      }
      /// <summary>
      /// For equal column values the lower rank comes first, so SMALLER sorts before EQUAL on the
      /// same value.
      /// </summary>
      public int Compare(CSN x, CSN y) {
        if (x == y) {
          return 0;
        }
        CYa xCol = ((CSC<CYa>)x.C()).b();
        CYa yCol = ((CSC<CYa>)y.C()).b();
        int cmp = xCol.sV(yCol, settings);
        if (cmp != 0) {
          return xCol.sV(yCol, settings);
        }
        return x.t() - y.t();
      }
    }
    protected abstract class IV {
      protected abstract CSN[] Oh(CSN x, CSN y);
      // x op y
      public static CSN[] M(CSN x, CSN constCmp, int wType, CEw settings) {
        // Int32.MinValue means no known type, so both are returned without typing or combining.
        if (wType == Int32.MinValue) {
          return new CSN[] { x, constCmp };
        }
        x.C().Q(wType, settings);
        constCmp.C().Q(wType, settings);
        // Row is x's rank and column is constCmp's rank: for x BIGGER_EQUAL (3) and constCmp
        // SMALLER_EQUAL (1), matrix[3][1] is Ie.H.
        IV op = matrix[x.t()][constCmp.t()];
        return op.Oh(x, constCmp);
      }
    }
    // return same
    protected class Im : IV {
      protected override CSN[] Oh(CSN x, CSN y) {
        CSN[] ret = new CSN[2] { x, y };
        return ret;
      }
      public static IV f = new Im();
    }
    // equal only
    protected sealed class IA : IV {
      /// <summary>
      /// The pair reduces to x when S reports equal columns and to an empty array otherwise.
      /// </summary>
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp != 0) ? new CSN[0] : new CSN[1] { x };
        return ret;
      }
      public static IV D = new IA();
    }
    // >=
    protected class IK : Im {
      /// <summary>
      /// Keeps whichever S does not rank lower, x on a tie.
      /// </summary>
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = new CSN[1] {
          (cmp < 0) ? y : x
        };
        return ret;
      }
      public static IV t = new IK();
    }
    // <=
    protected class IS : Im {
      /// <summary>
      /// Keeps whichever S does not rank higher, x on a tie.
      /// </summary>
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = new CSN[1] {
          (cmp > 0) ? y : x
        };
        return ret;
      }
      public static IV T = new IS();
    }
    // >
    protected sealed class IW : IK {
      public static IV l = new IW();
    }
    // <
    protected sealed class II : IS {
      public static IV N = new II();
    }
    /// <summary>
    /// x alone, or empty when S ranks x below y.
    /// </summary>
    protected class IY : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp < 0) ? new CSN[0] : new CSN[1] {
          x
        };
        return ret;
      }
      public static IV j = new IY();
    }
    /// <summary>
    /// x alone, or empty when S ranks x above y.
    /// </summary>
    protected class IR : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp > 0) ? new CSN[0] : new CSN[1] {
          x
        };
        return ret;
      }
      public static IV b = new IR();
    }
    /// <summary>
    /// Empty when S ranks x at or below y, else x alone.
    /// </summary>
    protected class IC : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp <= 0) ? new CSN[0] : new CSN[1] {
          x
        };
        return ret;
      }
      public static IV I = new IC();
    }
    protected class IP : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp >= 0) ? new CSN[0] : new CSN[1] {
          x
        };
        return ret;
      }
      public static IV H = new IP();
    }
    protected sealed class ID : IY {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV X = new ID();
    }
    /// <summary>
    /// Serves x BIGGER_EQUAL against y SMALLER_EQUAL. Equal columns collapse to a new EQUAL
    /// comparison with option LARGER, x ranked above y gives an empty array, and otherwise both
    /// bounds stay.
    /// </summary>
    protected class Ie : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        if (cmp == 0) { // Equal
          CSN logRet = new CSN(x.C(), ComparisonType.EQUAL, CSY.LARGER);
          return new CSN[] { logRet };
        } else if (cmp > 0) { // x larger
          return new CSN[0];
        } else {
          return new CSN[] { x, y };
        }
      }
      public static IV H = new Ie();
    }
    /// <summary>
    /// Keeps y when S ranks x at or below it, else x.
    /// </summary>
    protected class IO : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp <= 0) ? new CSN[] { y } : new CSN[] { x };
        return ret;
      }
      public static IV j = new IO();
    }
    /// <summary>
    /// Serves x BIGGER_EQUAL against y SMALLER: empty when S ranks x at or above y, else both stay.
    /// </summary>
    protected class Ig : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp >= 0) ? new CSN[0] : new CSN[2] { x, y };
        return ret;
      }
      public static IV K = new Ig();
    }
    protected sealed class It : IR {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV b = new It();
    }
    protected sealed class Il : Ie {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV b = new Il();
    }
    /// <summary>
    /// Serves x SMALLER_EQUAL against y BIGGER: empty when S ranks x at or below y, else both stay.
    /// </summary>
    protected class Iz : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp <= 0) ? new CSN[0] : new CSN[2] { x, y };
        return ret;
      }
      public static IV b = new Iz();
    }
    /// <summary>
    /// Keeps the one S ranks lower, y on a tie.
    /// </summary>
    protected class YH : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = new CSN[1] {
          (cmp < 0) ? x : y
        };
        return ret;
      }
      public static IV U = new YH();
    }
    protected sealed class YJ : IC {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV x = new YJ();
    }
    protected sealed class YX : IO {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV V = new YX();
    }
    protected sealed class YB : Iz {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV L = new YB();
    }
    /// <summary>
    /// Serves x BIGGER against y SMALLER, with the same rule as Ig.
    /// </summary>
    protected class YF : Im {
      protected override CSN[] Oh(CSN x, CSN y) {
        int cmp = x.C().S(y.C());
        CSN[] ret = (cmp >= 0) ? new CSN[0] : new CSN[2] { x, y };
        return ret;
      }
      public static IV C = new YF();
    }
    protected sealed class YQ : IP {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV f = new YQ();
    }
    protected sealed class YU : Ig {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV V = new YU();
    }
    protected sealed class YV : YH {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV E = new YV();
    }
    protected sealed class Ym : YF {
      protected override CSN[] Oh(CSN x, CSN y) {
        return base.Oh(y, x);
      }
      public static IV P = new Ym();
    }
    // Matrix
    static IV[][] matrix = new IV[6][]{
      new IV[] { II.N, YV.E, YQ.f, YU.V, Ym.P, Im.f }, // <
      new IV[] { YH.U, IS.T, It.b, Il.b, Iz.b, Im.f }, // <=
      new IV[] { IP.H, IR.b, IA.D, IY.j, IC.I, Im.f }, // EQUAL
      new IV[] { Ig.K, Ie.H, ID.X, IK.t, IO.j, Im.f }, // >=
      new IV[] { YF.C, YB.L, YJ.x, YX.V, IW.l, Im.f }, // >
      new IV[] { Im.f,Im.f,Im.f,Im.f,Im.f, Im.f } // UNDEFINED
    };
  }
}
