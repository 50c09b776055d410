/*
 * Holds a list of CSN comparisons and narrows them. x filters by option, and C sorts and merges
 * through a comparer. r splits off the comparisons whose column passes e() and folds them pairwise
 * through CSN.U, returning the other comparisons plus the reduced ones.
 */
using System.Collections.Generic;
using CData.Sql;

namespace rno220L {
  // N0-1 NN-1
  internal class CSa : YaZ<CSN> {
    /// <summary>
    /// Returns null, not an empty list, when nothing passes o.
    /// </summary>
    public CSa x(CSY nullOption) {
      CSa ret = null;
      using (CBS<CSN> it = this.i()) {
        while (it.MoveNext()) {
          CSN cons = it.Current;
          if (!cons.o(nullOption)) {
            continue;
          }
          if (ret == null) {
            ret = new CSa();
          }
          ret.Add(cons);
        }
      }
      return ret;
    }
    private void C(CSh comparer) {
      if (this.gm() < 2) {
        return;
      }
      // Each comparison is its own key, so the list is rebuilt in comparer order with comparisons
      // the comparer ranks equal sharing one key.
      CYV<CSN, CSN> salva = new CYV<CSN, CSN>((IComparer<CSN>)comparer);
      using (CBS<CSN> it = this.i()) {
        while (it.MoveNext()) {
          CSN cons = it.Current;
          salva.Os(cons, cons);
        }
      }
      Clear();
      foreach (CSN cmp in salva.Values) {
        Add(cmp);
      }
    }
    public CSa r(CSS lCol, CET parent, CEw settings) {
      CSa hasPre = null;
      CSa hasOr = null;
      if (parent != null) {
        lCol.H(parent);
      }
      using (CBS<CSN> it = this.i()) {
        while (it.MoveNext()) {
          CSN cons = it.Current;
          if (cons.C().e()) {
            if (hasOr == null) {
              hasOr = new CSa();
            }
            hasOr.Add(cons);
          } else {
            if (hasPre == null) {
              hasPre = new CSa();
            }
            hasPre.Add(cons);
          }
        }
      }
      // Fewer than two e() comparisons leave nothing to fold.
      if (hasOr == null || hasOr.gm() < 2) {
        return this;
      }
      if (hasPre == null) {
        hasPre = new CSa();
      }
      hasOr.C(settings.Bl());
      // Sorting can merge them down to one, which joins the rest unfolded.
      if (hasOr.gm() < 2) {
        using (CBS<CSN> it = hasOr.i()) {
          while (it.MoveNext()) {
            CSN cmp = it.Current;
            hasPre.Add(cmp);
          }
        }
        return hasPre;
      }
      HashSet<CSN> finResult = new HashSet<CSN>();
      CSN pre = hasOr.jh(0);
      // A null result from U ends with null, and an empty one returns an emptied list.
      for (int i = 1; i < hasOr.gm(); ++i) {
        CSN next = hasOr.jh(i);
        CSN[] res = next.U(pre, lCol.b(), settings);
        if (res == null) {
          return null;
        // null set
        } else if (res.Length == 0) {
          hasPre.Clear();
          return hasPre;
        }
        foreach (CSN one in res) {
          pre = one;
          finResult.Add(one);
        }
        // Calibration
        if (res.Length > 1) {
          pre = next;
        }
      }

      // Combine query conditions
      foreach (CSN cmp in finResult) {
        hasPre.Add(cmp);
      }
      return hasPre;
    }
  }
}
