/*
 * Reports inactive, deleted or line-item rows of one entity, each id once. It sets b's
 * lookBackTime, format and getDeletedXPath and calls context.WE with this instance. More passes
 * follow with nextLookBackTime while found is false and that time passes the hi.tz and hi.MH
 * checks against b's lookBackTime. Only sY sets found and nextLookBackTime.
 */
using System;
using EvdeFen.Sql;
using EvdeFen.Sql.Exceptions;
#pragma warning disable

namespace rno220L {
  using EvdeFen.Core;

  internal class uEF : uuZ, gj, LK {
    private int statusIndex = -1;
    private int idIndex = -1;
    private bool found = false;
    /// <summary>
    /// Start time kept when no criterion replaces it; SetLookBackTime then passes it through Ei.U
    /// and lY.
    /// </summary>
    private string lookBackTime = "2000-01-01";
    private string nextLookBackTime;
    /// <summary>
    /// Kept across passes, so an id returned again in a later window is not reported twice.
    /// </summary>
    private YaZ<string> deletedIds = new YaZ<string>();
    private bool isLineItem = false;

    private string entityName = "";


    public virtual void sj(CwN context) {
      P(context);
      entityName = base.G;

      b.gn("EntityName", base.G);

      isLineItem = hi.MH(b.Al("objecttype"), "IPPLineItem");

      SetLookBackTime();
      b.gn("format", "json");
      b.gn("getDeletedXPath", "/json/CDCResponse/QueryResponse/" + base.G);
      context.WE(new uSh(), b, this);
      while (!found && !hi.tz(nextLookBackTime) && !hi.MH(b.Al("lookBackTime"), nextLookBackTime)) {
        b.gn("lookBackTime", nextLookBackTime);
        ResetIndexes();
        context.WE(new uSh(), b, this);
      }
    }

    public void C(CwN context, string name) {
      entityName = name;

      b.gn("EntityName", name);
      SetLookBackTime();
      b.gn("format", "json");
      b.gn("getDeletedXPath", "/json/CDCResponse/QueryResponse/" + name);
      context.WE(new uSh(), b, this);
      while (!found && !hi.tz(nextLookBackTime) && !hi.MH(b.Al("lookBackTime"), nextLookBackTime)) {
        b.gn("lookBackTime", nextLookBackTime);
        ResetIndexes();
        context.WE(new uSh(), b, this);
      }
    }

    /// <summary>
    /// With the indexes cleared, sY rereads the column indexes and nextLookBackTime from the first
    /// row of the next pass.
    /// </summary>
    private void ResetIndexes() {
      statusIndex = -1;
      idIndex = -1;
    }

    private void SetLookBackTime() {
      // A rows@next value in b takes precedence over the statement's criteria.
      if (!hi.tz(b.Al("rows@next"))) {
        b.gn("lookBackTime", b.Al("rows@next"));
        return;
      }

      ReadCriteria(cnf.GetStatement().GetCriteria());
      if (hi.MH(lookBackTime, "2000-01-01"))
        lookBackTime = Ei.U(lookBackTime).lY("");
      b.gn("lookBackTime", lookBackTime);
    }

    /// <summary>
    /// found becomes true only when an id not yet in deletedIds is reported, so a pass that returns
    /// only repeats lets the loop go on. For line items the deleteby key is base.G plus Id, e.g.
    /// InvoiceId when base.G is Invoice.
    /// </summary>
    public void sY(CRg row) {
      // get column index only first time
      if (statusIndex == -1) {
        // get status index
        statusIndex = row.Ap("active");
        idIndex = row.Ap("id");
        // set next lookBackTime
        nextLookBackTime = row.Al("rows@next");
      }

      // inactive or deleted records, and all line item rows, are reported
      var isInactive = statusIndex != -1 && !hi.ML(row.Al(statusIndex), false);
      var isDeleted = hi.MH(row.Al("status"), "Deleted");

      if (isInactive || isDeleted || isLineItem) {
        string id = row.Al(idIndex);
        if (isLineItem) {
          string key = (base.G + "Id");
          k.jm("deleteby", key);
          k.jm(key, id);
        }

        const string entityNameKey = "EntityName";

        if (!deletedIds.Contains(id)) {
          found = true;
          deletedIds.Add(id);

          k.jm(entityNameKey, entityName);
          k.jm("DeletedTime", row.Al("metadata_lastupdatedtime"));
          k.AO();
        }
      }
    }

    /// <summary>
    /// Walks AND branches left then right and ignores other logical operators; if several
    /// MetaData_LastUpdatedTime criteria match, the last one visited sets lookBackTime.
    /// </summary>
    private void ReadCriteria(SqlExpression expression) {
      var condition = expression as SqlCondition;
      if (condition != null) {
        if (condition.GetLogicOp() == SqlLogicalOperator.And) {
          ReadCriteria(condition.GetLeft());
          ReadCriteria(condition.GetRight());
        }
      }
      else {
        var criteria = expression as SqlCriteria;
        if (criteria != null) {
          ComparisonType op = criteria.GetOperator();
          var column = new Tq();
          var value = new Tq();
          BP.y(criteria, column, value, uuZ.r(k, cnf.GetStatement().GetTableName()), op, null);
          if (hi.MH(column.M, "MetaData_LastUpdatedTime")) {
            // With >= the date goes through v(-1) before formatting, while > uses it as given;
            // other operators leave lookBackTime unchanged.
            if (op == ComparisonType.BIGGER_EQUAL) {
              var date = Ei.U(value.M);
              date.v(-1);
              this.lookBackTime = date.lY("");
            }
            else if (op == ComparisonType.BIGGER) {
              this.lookBackTime = Ei.U(value.M).lY("");
            }
          }
        }
      }
    }

    public string Ol() {
      string text = null;
      return text;
    }
  }
}
