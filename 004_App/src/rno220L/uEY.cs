/*
 * Same deleted-row search as uEF, but the entity name comes from the statement's EntityName
 * criterion.
 */
using EvdeFen.Sql;
#pragma warning disable

namespace rno220L {
  using EvdeFen.Core;

  internal class uEY : uEF {
    public override void sj(CwN context) {
      P(context);
      SqlStatement statement = cnf.GetStatement();
      string entityName = BP.Rw(statement.GetCriteria(), "EntityName");
      C(context, entityName);
    }
  }
}
