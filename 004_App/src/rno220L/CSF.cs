/*
 * Keeps constraints keyed by CSS column, ordered by the comparer config.Bc() returns, and combines
 * two such sets. P and C pair each of this set's values with the other set's value for the same
 * key, or with null. They then pair the keys only the other set has with null, and a null result
 * from CSq drops that key. J renumbers the columns of one table, and U prunes keys in place.
 */
using System.Collections.Generic;
using CData.Sql;

namespace rno220L {
  internal class CSF : CYV<CSS, CSq> {
    private CEw config;
    /// <summary>
    /// The base receives the comparer before Os runs, so even the first entry is placed by config's
    /// ordering.
    /// </summary>
    public CSF(CSS PK, CSq type, CEw config) : base((IComparer<CSS>)config.Bc()) {
      Os(PK, type);
      this.config = config;
    }
    /// <summary>
    /// Returns null rather than an empty set when no key yields a value, so callers must read null
    /// as nothing kept; other may itself be null.
    /// </summary>
    public CSF P(CSF other, CSY nullOption, CET parent) {
      CCa.k(nullOption == CSY.LARGER || nullOption == CSY.SMALLER);
      CSF ret = null;
      foreach (CSS key in Keys) {
        CSq val = pc(key);
        CSq oval = other != null && other.ContainsKey(key) ? other.pc(key) : null;
        CSq logRet = val.J(oval, nullOption, parent, config);
        if (logRet != null) {
          if (ret == null) {
            ret = new CSF(key, logRet, config);
          } else {
            ret.Os(key, logRet);
          }
        }
      }
      // Keys held by both sets were handled above, so this pass adds only other's own keys, each
      // combined with a null partner.
      if (other != null) {
        foreach (CSS oKey in other.Keys) {
          if (this.ContainsKey(oKey)) {
            continue;
          }
          CSq oVal = other.pc(oKey);
          oVal = oVal.J((CSq)null, nullOption, parent, config);
          if (oVal == null) {
            continue;
          }
          if (ret == null) {
            ret = new CSF(oKey, oVal, config);
          } else {
            ret.Os(oKey, oVal);
          }
        }
      }
      return ret;
    }
    /// <summary>
    /// Same walk as P, but each pair is combined through CSq.N instead of CSq.J.
    /// </summary>
    public CSF C(CSF other, CSY nullOption, CET parent) {
      CCa.k(nullOption == CSY.LARGER || nullOption == CSY.SMALLER);
      CSF ret = null;
      foreach (CSS key in Keys) {
        CSq val = pc(key);
        CSq oval = other != null && other.ContainsKey(key) ? other.pc(key) : null;
        CSq logRet = val.N(oval, nullOption, parent, config);
        if (logRet != null) {
          if (ret == null) {
            ret = new CSF(key, logRet, config);
          } else {
            ret.Os(key, logRet);
          }
        }
      }
      if (other != null) {
        foreach (CSS oKey in other.Keys) {
          if (this.ContainsKey(oKey)) {
            continue;
          }
          CSq oVal = other.pc(oKey);
          oVal = oVal.N(null, nullOption, parent, config);
          if (oVal == null) {
            continue;
          }
          if (ret == null) {
            ret = new CSF(oKey, oVal, config);
          } else {
            ret.Os(oKey, oVal);
          }
        }
      }
      return ret;
    }
    /// <summary>
    /// Passes sIdx to CSS.N for each constraint's right column from Q and each left column of the
    /// CSN entries in its CSa groups, but only where CNT.v matches the column's alias to tab's
    /// alias.
    /// </summary>
    public void J(SqlTable tab, int sIdx) {
      foreach (CSq cons in Values) {
        CSS rCol = cons.Q();
        if (CNT.v(rCol.J(), tab.GetAlias())) {
          rCol.N(sIdx);
        }
        using (CBS<CSa> orIt = cons.i()) {
          while (orIt.MoveNext()) {
            CSa oCon = orIt.Current;
            using (CBS<CSN> cmpIt = oCon.i()) {
              while (cmpIt.MoveNext()) {
                CSN cmp = cmpIt.Current;
                CSS lCol = cmp.C();
                if (CNT.v(lCol.J(), tab.GetAlias())) {
                  lCol.N(sIdx);
                }
              }
            }
          }
        }

      }
    }
    /// <summary>
    /// Marks keys whose value has entries (gm above zero) but gives null from L for nullOption.
    /// When every key is marked, nothing is removed and null is returned; otherwise the marked keys
    /// are removed and this is returned.
    /// </summary>
    public CSF U(CSY nullOption) {
      List<CSS> delKeys = null;
      foreach (CSS key in Keys) {
        CSq val = pc(key);
        if (val.gm() > 0 && val.L(nullOption) == null) {
          if (delKeys == null) {
            delKeys = new List<CSS>();
          }
          delKeys.Add(key);
        }
      }
      if (delKeys == null) { // no change has taken place
        return this;
      } else if (delKeys.Count == y()) { // empty set
        return null;
      } else {
        foreach (CSS delKey in delKeys) {
          Remove(delKey);
        }
        return this;
      }
    }
    public CEw M() {
      return config;
    }
  }
}
