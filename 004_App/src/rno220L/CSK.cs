/*
 * Builds a pivot column that has one output column per pivot value and takes its rows from a
 * shared single-row CSP. The constructor reads the formula parameters. gn must run before pq,
 * because gn creates the CSP that pq refills. Arguments whose IE() matches a pivot value are held
 * back from the base class's replacement.
 */
namespace rno220L
{
    using System;
    using System.Collections.Generic;

    internal sealed class CSK : CCF
    {
        /// <summary>
        /// Decides which fallback CSP uses for pivot values that are missing from a row.
        /// </summary>
        private bool countAggregation;
        private YaZ<string> pivotValues;
        private CSP resultSet;

        public CSK(EvdeFen.Sql.SqlFormulaColumn column, CFE source, YaZ<EvdeFen.Sql.SqlTable> tables) : base(column.GetAlias(), source)
        {
            this.ReadPivotParameters(column);
        }

        private void ReadPivotParameters(EvdeFen.Sql.SqlFormulaColumn column)
        {
            // Parameter 0 is a marker slot and parameters 1 onward are pivot values, so a null
            // list or fewer than two parameters throws.
            bool flag = (column.GetParameters() != null) && !(column.GetParameters().Size() < 2);
            if (!flag)
            {
                throw new Exception("Wrong pivot data.");
            }
            this.pivotValues = new YaZ<string>();
            for (int index = 1; index < column.GetParameters().Size(); index++)
            {
                // Every parameter is cast to SqlColumn and only its column name is kept, in
                // parameter order.
                this.pivotValues.Add(((EvdeFen.Sql.SqlColumn) column.GetParameters().Get(index)).GetColumnName());
            }
            // countAggregation comes from CNT.v applied to parameter 0's name and the
            // count-aggregation marker.
            this.countAggregation = CNT.v(((EvdeFen.Sql.SqlColumn) column.GetParameters().Get(0)).GetColumnName(), "_@@@PIVOT_COUNT_AGGREGATION@@@_");
        }

        public override void sB(CFh previous, CFh replacement)
        {
            if (replacement != null)
            {
                System.Collections.Generic.IEnumerator<string> iterator = this.pivotValues.i();
                try
                {
                    while (iterator.MoveNext())
                    {
                        string str = iterator.Current;
                        // A replacement whose IE() matches any pivot value per CNT.v returns
                        // before base.sB is called; a null replacement always reaches the base.
                        if (CNT.v(replacement.IE(), str))
                        {
                            return;
                        }
                    }
                }
                finally
                {
                    if (iterator != null)
                    {
                        iterator.Dispose();
                    }
                }
            }
            base.sB(previous, replacement);
        }

        public override void gn(CYY query)
        {
            base.gn(query);
            this.resultSet = new CSP(this.P(), this.pivotValues, this.countAggregation);
        }

        protected override void pl(CYY query)
        {
        }

        protected override EvdeFen.Sql.ColumnInfo[] EV()
        {
            CFE[] cfeArray = this.N();
            bool flag = (cfeArray != null) && !(cfeArray.Length < 1);
            if (!flag)
            {
                throw new Exception("Pivot column should be specified.");
            }
            // The first source's column info is the template. Each pivot column copies its
            // catalog, schema, type, size, precision, scale and flags, and puts the pivot value
            // string into both slots after this.IE(). So pivot values A and B give two entries, in
            // list order.
            EvdeFen.Sql.ColumnInfo template = cfeArray[0].sA(cfeArray[0].IK(), 0);
            EvdeFen.Sql.ColumnInfo[] infoArray = new EvdeFen.Sql.ColumnInfo[this.pivotValues.gm()];
            int num = 0;
            System.Collections.Generic.IEnumerator<string> iterator = this.pivotValues.i();
            try
            {
                while (iterator.MoveNext())
                {
                    string str = iterator.Current;
                    EvdeFen.Sql.ColumnInfo info2 = new EvdeFen.Sql.MetaInfo(this.Iu(), template.GetCatalogName(), template.GetSchemaName(), this.IE(), this.IE(), str, str, template.GetDataType(), template.GetBinaryDataType(), template.GetColumnSize(), template.GetPrecision(), template.GetScale(), template.GetIsDbGenerated(), template.GetIsOwnedByDB(), template.GetIsHidden(), template.GetIsNullable(), template.GetIsReadonly(), template.GetIsKey(), template.GetIsAutoIncrement(), null, null, null);
                    infoArray[num++] = info2;
                }
            }
            finally
            {
                if (iterator != null)
                {
                    iterator.Dispose();
                }
            }
            return infoArray;
        }

        protected override EvdeFen.Sql.IResultSet pq(CFj values)
        {
            // The same CSP is refilled and returned on every call, so a result must be read before
            // the next pq. The row handed to H is values.jh at Count - 1.
            this.resultSet.H(values.jh(values.Count - 1));
            EvdeFen.Sql.IResultSet result = this.resultSet;
            return result;
        }

        protected override CFF OO(EvdeFen.Sql.IResultSet results, int index)
        {
            CFF value = (CFF) results.GetValue(index);
            return value;
        }
    }
}
