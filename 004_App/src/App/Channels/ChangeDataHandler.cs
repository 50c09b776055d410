/*
 * Reports entities that a change-data query finds deleted or inactive, paging through the results
 * until some row is reported. Execute or RunForEntity fill Parameters with the entity name, JSON
 * format, a deleted-row path and a start time from SetLookBackTime, then run a
 * ChangedDataOperation with this handler as its batch context. ProcessRecord inspects each
 * returned record, caches column indexes and the next-page marker for each page, and commits each
 * qualifying id once through Request. Only ProcessRecord sets reported and nextPage, which decide
 * whether paging continues, and Request and Parameters must already be filled by Initialize before
 * RunForEntity runs.
 */
using System;
namespace App.Channels {
internal class ChangeDataHandler : QueryProcessorBase, IExecutable, IBatchContext {
	/// <summary>
	/// Next-page marker read from the first record of the latest page; an empty or unchanged value
	/// ends paging.
	/// </summary>
	private string nextPage;
	public virtual void Execute(OperationContext rs) {
		Initialize(rs);
		queriedEntity=EntityName;
		Parameters.Set("EntityName", EntityName);
		// Line-item mode makes every returned row qualify and adds deleteby key attributes in
		// ProcessRecord.
		isLineItem=ValueHelper.EqualsIgnoreCase(Parameters.Get("objecttype"), "IPPLineItem");
		SetLookBackTime();
		Parameters.Set("format", "json");
		// The path is built from the entity name, e.g. entity Customer gives
		// /json/CDCResponse/QueryResponse/Customer.
		Parameters.Set("getDeletedXPath", "/json/CDCResponse/QueryResponse/" + EntityName);
		rs.RunWith(new ChangedDataOperation(), Parameters, this);
		// Paging goes on only while nothing has been committed, a next-page marker exists and it
		// differs from the start time just used; the last check stops a page that returns its own
		// marker from repeating forever.
		while(!reported && !ValueHelper.IsNullOrEmpty(nextPage) && !ValueHelper.EqualsIgnoreCase(Parameters.Get("lookBackTime"), nextPage)) {
			Parameters.Set("lookBackTime", nextPage);
			// Clearing the indexes makes the first record of the next page re-read its column
			// positions and its own next-page marker.
			ResetIndexes();
			rs.RunWith(new ChangedDataOperation(), Parameters, this);
		}
		
	}

	/// <summary>
	/// Runs the same paged change query as Execute for a caller-chosen entity name; it neither
	/// calls Initialize nor sets isLineItem, so the caller must have initialized the handler first.
	/// </summary>
	public void RunForEntity(OperationContext rs, string objectName) {
		queriedEntity=objectName;
		Parameters.Set("EntityName", objectName);
		SetLookBackTime();
		Parameters.Set("format", "json");
		Parameters.Set("getDeletedXPath", "/json/CDCResponse/QueryResponse/" + objectName);
		rs.RunWith(new ChangedDataOperation(), Parameters, this);
		while(!reported && !ValueHelper.IsNullOrEmpty(nextPage) && !ValueHelper.EqualsIgnoreCase(Parameters.Get("lookBackTime"), nextPage)) {
			Parameters.Set("lookBackTime", nextPage);
			ResetIndexes();
			rs.RunWith(new ChangedDataOperation(), Parameters, this);
		}
		
	}

	/// <summary>
	/// Column positions cached from the first record of each page; -1 means not yet read for this
	/// page.
	/// </summary>
	int activeColumn=-1;
	int idColumn=-1;
	/// <summary>
	/// Set once any row is committed; it ends the paging loops.
	/// </summary>
	bool reported=false;
	/// <summary>
	/// Default start time, replaced by a bound from the WHERE clause in ParseCriteria.
	/// </summary>
	string lookBackTime="2000-01-01";
	/// <summary>
	/// Ids already committed by this instance, across pages and runs, so each id is reported once.
	/// </summary>
	ItemList<string> processedIds=new ItemList<string>();
	bool isLineItem=false;
	/// <summary>
	/// Entity name written to each committed row's EntityName attribute.
	/// </summary>
	string queriedEntity="";
	void ResetIndexes() {
		activeColumn=-1;
		idColumn=-1;
	}

	/// <summary>
	/// Chooses the change-query start time: a continuation value in rows@next wins; otherwise the
	/// WHERE clause is scanned and its bound, or the reformatted default, is stored as
	/// lookBackTime.
	/// </summary>
	void SetLookBackTime() {
		if (!ValueHelper.IsNullOrEmpty(Parameters.Get("rows@next"))) {
			Parameters.Set("lookBackTime", Parameters.Get("rows@next"));
		} else {
			ParseCriteria(Parser.GetStatement().GetCriteria());
			// Only the untouched default is reformatted here; bounds from ParseCriteria were
			// already formatted.
			if (ValueHelper.EqualsIgnoreCase(lookBackTime, "2000-01-01")) {
				lookBackTime=DateFormatter.ParseLocal(lookBackTime).Format("");
			}
			
			Parameters.Set("lookBackTime", lookBackTime);
		}
		
	}

	/// <summary>
	/// Per-row callback: a record qualifies when its active column converts to false, its status is
	/// Deleted in any case, or the handler is in line-item mode.
	/// </summary>
	public void ProcessRecord(DataRecord resultNodeList) {
		if (activeColumn == -1) {
			activeColumn=resultNodeList.IndexOf("active");
			idColumn=resultNodeList.IndexOf("id");
			nextPage=resultNodeList.Get("rows@next");
		}
		
		// True when the active column exists and its value converts to false, with false also used
		// when ToBool cannot convert it.
		bool active=(activeColumn != -1 && !ValueHelper.ToBool(resultNodeList.Get(activeColumn), false));
		bool deleted=ValueHelper.EqualsIgnoreCase(resultNodeList.Get("status"), "Deleted");
		if (active || deleted || isLineItem) {
			string id=resultNodeList.Get(idColumn);
			if (isLineItem) {
				// In line-item mode the key attribute is the entity name plus Id, e.g. Customer
				// gives CustomerId, and deleteby names that attribute.
				string keyField=EntityName + "Id";
				Request.SetAttribute("deleteby", keyField);
				Request.SetAttribute(keyField, id);
			}
			
			// Duplicates are skipped, but the line-item key attributes above are set either way.
			if (!processedIds.Contains(id)) {
				reported=true;
				processedIds.Add(id);
				Request.SetAttribute("EntityName", queriedEntity);
				// The record's last-updated time becomes the reported deletion time.
				Request.SetAttribute("DeletedTime", resultNodeList.Get("metadata_lastupdatedtime"));
				Request.CommitRow();
			}
			
		}
		
	}

	/// <summary>
	/// Walks the WHERE tree: AND nodes recurse into both sides, other logical operators are
	/// ignored, and a comparison on MetaData_LastUpdatedTime in any case sets lookBackTime.
	/// </summary>
	void ParseCriteria(CData.Sql.SqlExpression exp) {
		if (exp is CData.Sql.SqlCondition) {
			CData.Sql.SqlCondition condition=(CData.Sql.SqlCondition)exp;
			if (condition.GetLogicOp() == CData.Sql.SqlLogicalOperator.And) {
				ParseCriteria(condition.GetLeft());
				ParseCriteria(condition.GetRight());
			}
			
		} else if (exp is CData.Sql.SqlCriteria) {
			CData.Sql.SqlCriteria criteria=(CData.Sql.SqlCriteria)exp;
			CData.Sql.ComparisonType opType=criteria.GetOperator();
			Bound leftPair=new Bound();
			Bound rightPair=new Bound();
			AttributeFormatter.TryParseComparison(criteria, leftPair, rightPair, QueryProcessorBase.GetTable(Request, Parser.GetStatement().GetTableName()), opType, null);
			if (ValueHelper.EqualsIgnoreCase(leftPair.Value, "MetaData_LastUpdatedTime")) {
				// A >= comparison moves the bound one second earlier, so a bound T is sent as T
				// minus one second; > uses T unchanged; other operators leave lookBackTime alone.
				if (opType == CData.Sql.ComparisonType.BIGGER_EQUAL) {
					DateFormatter metaData=DateFormatter.ParseLocal(rightPair.Value);
					metaData.AddSeconds(-1);
					lookBackTime=metaData.Format("");
				} else if (opType == CData.Sql.ComparisonType.BIGGER) {
					lookBackTime=DateFormatter.ParseLocal(rightPair.Value).Format("");
				}
				
			}
			
		}
		
	}

	/// <summary>
	/// Always returns null.
	/// </summary>
	public string GetDescription() {
		string returnVar=null;
		return returnVar;
	}
}
}
