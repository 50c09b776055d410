/*
 * Builds, for each query column, parallel arrays of its name, its ordinal in the native reader, a
 * lowercase output name and its schema column info. The constructor looks up the table schema when
 * a table is given and, if no output columns are supplied, uses every schema column in schema
 * order as output columns. Position i of every array refers to query column i.
 */
using System;
namespace App.Channels {
internal class ColumnMap {
	public string[] ColumnNames;
	public CData.Sql.ColumnInfo[] ColumnInfos;
	public string[] LowerNames;
	public int[] ColumnIndexes;
	private static CData.Sql.SqlCollection<CData.Sql.SqlColumn> BuildColumns(CData.Sql.SqlTable table, TableSchema tableDef) {
		CData.Sql.SqlCollection<CData.Sql.SqlColumn> returnVar = new CData.Sql.SqlCollection<CData.Sql.SqlColumn>();
		for(int count=0 ; count < tableDef.GetColumnCount() ; count++){
			returnVar.Add((CData.Sql.SqlColumn)new CData.Sql.SqlGeneralColumn(table, tableDef.GetColumnNameAt(count)));
		}
		return returnVar;
	}
	public ColumnMap(DataReader nativeTable, CData.Sql.SqlCollection<CData.Sql.SqlColumn> queryColumns, CData.Sql.SqlCollection<CData.Sql.SqlColumn> outputColumns, CData.Sql.SqlTable table, CData.Sql.IDataConnection dc) {
		TableSchema tableDef=null;
		if (table != null) {
			tableDef=AttributeFormatter.GetEntityType(dc, table.GetName());
		}
		
		if (outputColumns.Size() == 0 && tableDef != null) {
			outputColumns=BuildColumns(table, tableDef);
		}
		
		ColumnNames=new string[queryColumns.Size()];
		ColumnInfos=new CData.Sql.ColumnInfo[queryColumns.Size()];
		LowerNames=new string[queryColumns.Size()];
		ColumnIndexes=new int[queryColumns.Size()];
		for (int i=0; i < queryColumns.Size(); i++) {
			ColumnNames[i]=queryColumns.Get(i).GetColumnName();
			ColumnIndexes[i]=nativeTable.GetOrdinal(ColumnNames[i].ToLower());
			// The output column at the same position supplies the name when one exists, else the
			// query column's own name is used.
			LowerNames[i]=(i < outputColumns.Size() ? outputColumns.Get(i) : queryColumns.Get(i)).GetColumnName().ToLower();
			if (tableDef != null) {
				// Column info is looked up by the name with any #n suffix removed; without a
				// schema the entry stays null.
				ColumnInfos[i]=tableDef.GetColumn(StripIndex(LowerNames[i]));
			}
		}
		
		
	}

	/// <summary>
	/// Cuts at the first #, then lowercases, e.g. Line_Amount#2 becomes line_amount.
	/// </summary>
	private string StripIndex(string s) {
		string returnVar;
		if (ValueHelper.Contains(s, "#", true)) {
			s=StringUtil.SubstringRange(s, 0, s.IndexOf("#"));
		}
		
		returnVar=s.ToLower();
		return returnVar;
	}
}
}
