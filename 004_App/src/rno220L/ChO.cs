namespace rno220L
{
    internal class ChO : ChB
    {
        private int columnCount;
        
        internal ChO(EvdeFen.Sql.SqlSubQueryExpression subQuery, string name, CFE parent, bool enabled, Cuw connection, CEw context, int columnCount) : 
                base(subQuery, name, parent, enabled, connection, context)
        {
            this.columnCount = columnCount;
        }
        
        protected override CYq I(EvdeFen.Sql.SqlSubQueryExpression subQuery, string name, CFE parent, bool enabled, Cuw connection, CEw context) 
        {
            return new ChO(subQuery, name, parent, enabled, connection, context, columnCount);
        }
        
        protected override bool EO(EvdeFen.Sql.IResultSet results) 
        {
            return results.GetColumnCount() == columnCount;
        }
        
        protected override CFF Ej(EvdeFen.Sql.IResultSet results) 
        {
            // The ChV reads all rows itself through b, so unlike ChB no row is filtered here.
            ChV rows = new ChV(Q());
            rows.b(results, Q());
            return rows;
        }
        
        protected override string BX() 
        {
            throw new YuL("Method not supported");
        }
        
        protected override YaZ<YaZ<EvdeFen.Sql.SqlExpression>> Bh() 
        {
            ChV values = (ChV) w();
            
            if (values.y() == 0) 
            {
                return null;
            }
            
            YaZ<YaZ<EvdeFen.Sql.SqlExpression>> rows = new YaZ<YaZ<EvdeFen.Sql.SqlExpression>>();
            
            foreach (CFF key in values.Keys) 
            {
                CFZ tuple = (CFZ) key;
                YaZ<EvdeFen.Sql.SqlExpression> row = new YaZ<EvdeFen.Sql.SqlExpression>();
                CBS<CFF> iterator = tuple.i();
                try
                {
                    while (iterator.MoveNext()) 
                    {
                        CFF value = iterator.Current;
                        
                        // A value whose Ig() is true becomes a NULL literal in its place rather
                        // than being skipped as in ChB. Every row therefore keeps one expression
                        // per tuple member and stays aligned with the columns.
                        if (value.Ig()) 
                        {
                            row.Add(new EvdeFen.Sql.SqlValueExpression(new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.NULL, "NULL")));
                        }
                        else
                        {
                            string text = Q().EB(false).Ns(value.Ij());
                            row.Add(new EvdeFen.Sql.SqlValueExpression(new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.STRING, text)));
                        }
                    }
                }
                finally
                {
                    // The finally block disposes the iterator even if reading or formatting a
                    // value throws.
                    if (iterator != null) 
                    {
                        ((System.IDisposable) iterator).Dispose();
                    }
                }
                
                rows.Add(row);
            }
            
            return rows;
        }
    }
}
