namespace rno220L
{
    internal class ChB : Cug
    {
        internal ChB(EvdeFen.Sql.SqlSubQueryExpression subQuery, string name, CFE parent, bool enabled, Cuw connection, CEw context) : 
                base(subQuery, name, parent, enabled, true, connection, context)
        {
        }
        
        protected override CYq I(EvdeFen.Sql.SqlSubQueryExpression subQuery, string name, CFE parent, bool enabled, Cuw connection, CEw context) 
        {
            return new ChB(subQuery, name, parent, enabled, connection, context);
        }
        
        protected override bool EO(EvdeFen.Sql.IResultSet results) 
        {
            // A subquery with more or fewer than one column is rejected here; ChO overrides this
            // to accept its own column count.
            return results.GetColumnCount() == 1;
        }
        
        protected override CFF Ej(EvdeFen.Sql.IResultSet results) 
        {
            EvdeFen.Sql.ColumnInfo[] columns = results.GetMetadata();
            int dataType = columns[0].GetDataType();
            Chg values = new Chg(dataType, Q());
            
            while (results.Next()) 
            {
                // Only column 0 is read. Null values are dropped before they reach the Chg, and
                // every other value is wrapped together with the column's data type.
                object value = results.GetValue(0);
                
                if (value != null) 
                {
                    values.k(new CFC(value, dataType, Q().Vz()));
                }
            }
            
            return values;
        }
        
        public string L() 
        {
            return this.BX();
        }
        
        public YaZ<YaZ<EvdeFen.Sql.SqlExpression>> t() 
        {
            return this.Bh();
        }
        
        protected virtual YaZ<YaZ<EvdeFen.Sql.SqlExpression>> Bh() 
        {
            Chg values = (Chg) w();
            
            if (values.y() == 0) 
            {
                return null;
            }
            
            YaZ<YaZ<EvdeFen.Sql.SqlExpression>> rows = new YaZ<YaZ<EvdeFen.Sql.SqlExpression>>();
            
            foreach (CFF value in values.Keys) 
            {
                // Values with Ig() true are left out. Each remaining value becomes a one-element
                // row holding a string literal, so three values give three rows.
                if (value.Ig()) 
                {
                    continue;
                }
                
                string text = Q().EB(false).Ns(value.Ij());
                YaZ<EvdeFen.Sql.SqlExpression> row = new YaZ<EvdeFen.Sql.SqlExpression>();
                row.Add(new EvdeFen.Sql.SqlValueExpression(new EvdeFen.Sql.SqlValue(EvdeFen.Sql.SqlValueType.STRING, text)));
                rows.Add(row);
            }
            
            return rows;
        }
        
        protected virtual string BX() 
        {
            Chg values = (Chg) w();
            
            if (values.y() == 0) 
            {
                return null;
            }
            
            CBB sql = new CBB();
            sql.AR("IN (");
            // hasValues records whether any literal was written. A separator then goes only
            // between literals, and a list with no literals returns null instead of a bare 'IN ('.
            bool hasValues = false;
            
            foreach (CFF value in values.Keys) 
            {
                if (value.Ig()) 
                {
                    continue;
                }
                
                string text = Q().EB(false).Ns(value.Ij());
                
                // Text that formats to null adds neither a literal nor a separator.
                if (text == null) 
                {
                    continue;
                }
                
                if (hasValues) 
                {
                    sql.AR(", ");
                }
                
                // Single quotes inside the text are doubled, so it's is written as 'it''s'. With
                // values a and b the result is IN ('a', 'b').
                sql.AR("'").AR(text.Replace("'", "''")).AR("'");
                
                hasValues = true;
            }
            
            if (!hasValues) 
            {
                return null;
            }
            
            sql.AR(")");
            return sql.ToString();
        }
    }
}
