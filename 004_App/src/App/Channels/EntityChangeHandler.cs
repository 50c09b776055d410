/*
 * Initializes, then runs the change query for the entity named by the query's EntityName
 * criterion.
 */
namespace App.Channels {
internal class EntityChangeHandler : ChangeDataHandler {
	public override void Execute(OperationContext rs) {
		Initialize(rs);
		CData.Sql.SqlStatement query= Parser.GetStatement();
		string queryByType=AttributeFormatter.GetCriteriaValue(query.GetCriteria(), "EntityName");
		RunForEntity(rs, queryByType);
	}
}
}
