/*
 * Exposes a query's execution results as a forward-only result set over a paged cursor. v wraps
 * the source in a Cha context and calls i. i builds a source, an executor chosen by whether the
 * query is a union, and a projection, feeds both to the executor and keeps the projection's
 * cursor. Next walks the buffered rows by rowIndex and asks the cursor for another page when they
 * run out. GetValue reads the current row and converts values to a requested type. The context
 * field set by i is used by Next and GetValue, so v or i must run first.
 */
namespace rno220L
{
    internal class Chd : EvdeFen.Sql.IResultSet, CCj
    {
        private CCw cursor;
        private CEw context;
        private Cuw connection;
        private bool useRsbTime;
        /// <summary>
        /// Index into the cursor's buffered rows. btl (-1) means before the first row, so the first
        /// Next moves to 0.
        /// </summary>
        private int rowIndex = 0;
        /// <summary>
        /// True until the first page fetch after a reset. FetchNextPage passes it to cursor.pj and
        /// then clears it.
        /// </summary>
        private bool firstFetch = true;
        
        internal Chd(Cuw connection) 
        {
            this.connection = connection;
            useRsbTime = connection.EK().qj(EvdeFen.Sql.DbOptions.UseRSBTime, false);
        }
        
        private CNq CreateSource() 
        {
            return new CNq(context);
        }
        
        private CNj CreateProjection(CYY source, bool isUnion) 
        {
            if (isUnion) 
            {
                return new CNm(context, connection, source);
            }
            
            return new CNj(context, connection, source);
        }
        
        private Chi CreateSelectExecutor(CEw executionContext, EvdeFen.Sql.SqlStatement statement) 
        {
            return new Chi(executionContext, connection, statement, null);
        }
        
        private CNO CreateUnionExecutor(CEw executionContext, EvdeFen.Sql.SqlStatement statement) 
        {
            return new CNO(executionContext, connection, statement, null);
        }
        
        private object GetRawValue(int column) 
        {
            // Reads the column from the row at rowIndex in the cursor's current buffer; with no
            // cursor the value is null.
            return cursor == null ? null : cursor.Eh().EB()[rowIndex].jh(column).Ij();
        }
        
        private void Prepare() 
        {
        }
        
        private void ReleaseCursor() 
        {
            if (cursor != null) 
            {
                // The cursor gets ps(true) before the field is cleared. Close goes through here,
                // so a later Next returns false.
                cursor.ps(true);
            }
            
            cursor = null;
        }
        
        internal void v(CuP source, int mode, CSV settings) 
        {
            CEw executionContext = new Cha(source, mode, settings);
            cursor = this.i(executionContext);
            // Resetting places rowIndex before the first row, so the first Next reads row 0.
            ResetCursor();
        }
        
        protected CCw i(CEw executionContext) 
        {
            context = executionContext;
            Prepare();
            CNq source = CreateSource();
            ChL<CEw> executor = CreateExecutor(executionContext);
            // The source goes to the executor first. The projection built from its BD() is fed
            // second, and the projection's BD() is the cursor returned.
            executor.pu<CYY>(source);
            EvdeFen.Sql.SqlQueryStatement query = executionContext.VX().GetQuery().GetQuery().GetSelect();
            
            // For a CNY query, the result of its C() is given through IR to the source's BD()
            // before the projection is built.
            if (query is CNY) 
            {
                source.BD().IR(((CNY) query).C());
            }
            
            CNj projection = CreateProjection(source.BD(), query is EvdeFen.Sql.SqlSelectUnionStatement);
            executor.pu<CCw>(projection);
            return projection.BD();
        }
        
        private ChL<CEw> CreateExecutor(CEw executionContext) 
        {
            EvdeFen.Sql.SqlQueryStatement query = executionContext.VX().GetQuery().GetQuery().GetSelect();
            
            // This is the same union test as in i, so a CNO executor is paired with a CNm
            // projection and a Chi executor with a CNj.
            if (query is EvdeFen.Sql.SqlSelectUnionStatement) 
            {
                return CreateUnionExecutor(executionContext, (EvdeFen.Sql.SqlStatement) query);
            }
            
            return CreateSelectExecutor(executionContext, (EvdeFen.Sql.SqlStatement) query);
        }
        
        private bool ResetCursor() 
        {
            if (cursor == null) 
            {
                return false;
            }
            
            rowIndex = btl;
            firstFetch = true;
            return true;
        }
        
        private int GetBufferedRowCount() 
        {
            CCq rows = cursor == null ? null : cursor.Eh();
            return rows == null ? 0 : rows.EB().Count;
        }
        
        private bool FetchNextPage() 
        {
            // The new page starts at index 0 (btl + 1), and its rows are then read from the
            // cursor's buffer.
            rowIndex = btl + 1;
            bool first = firstFetch;
            firstFetch = false;
            return cursor.pj(first);
        }
        
        public bool Next() 
        {
            // The log line reports the position before the move, as rowIndex + 1 of the buffered
            // total.
            EvdeFen.Sql.ILogger logger = context.VD().GetLogger();
            
            if (logger != null) 
            {
                int total = GetBufferedRowCount();
                Cha.y(string.Concat(new object[] { "ExecRS.Cursor: ", rowIndex + 1, " of ", total }), logger);
            }
            
            if (cursor == null) 
            {
                return false;
            }
            
            int count = cursor.Eh().EB().Count;
            rowIndex++;
            // Example: with 3 buffered rows after a reset, Next moves rowIndex to 0, 1 and 2 and
            // returns true. The fourth call reaches 3, so the result comes from FetchNextPage,
            // which resets rowIndex to 0 and asks pj for another page.
            return rowIndex < count || FetchNextPage();
        }
        
        public bool Previous() 
        {
            return false;
        }
        
        public EvdeFen.Sql.ColumnInfo[] GetMetadata() 
        {
            return cursor.En();
        }
        
        public void Close() 
        {
            ReleaseCursor();
        }
        
        public int GetRowsAffected() 
        {
            return -1;
        }
        
        public bool Absolute(int row) 
        {
            // Only btl is accepted: it resets to before the first row and returns false when there
            // is no cursor. Any other row returns false.
            if (row == btl) 
            {
                return ResetCursor();
            }
            
            return false;
        }
        
        public int GetColumnCount() 
        {
            return cursor.EF();
        }
        
        public object GetValue(int column) 
        {
            return GetValue(column, GetMetadata()[column].GetDataType());
        }
        
        public object GetValue(int column, int dataType) 
        {
            object value = GetRawValue(column);
            
            // A null value, or -99 as the requested type, returns the raw value unconverted; so
            // does a request for the column's own type.
            if (value == null || dataType == -99) 
            {
                return value;
            }
            
            EvdeFen.Sql.ColumnInfo[] columns = GetMetadata();
            int sourceType = columns[column].GetDataType();
            
            if (dataType == sourceType) 
            {
                return value;
            }
            
            string text;
            
            // For source type 17, milliseconds go into the text only when Ly() or lc() is
            // positive; otherwise the format stops at seconds.
            if (sourceType == 17) 
            {
                string format;
                
                if (value is Ei) 
                {
                    format = ((Ei) value).Ly() > 0 ? "HH:mm:ss.fff" : "HH:mm:ss";
                }
                else
                {
                    format = ((hw) value).lc() > 0 ? "HH:mm:ss.fff" : "HH:mm:ss";
                }
                
                text = context.EB(true).r(value, format);
            }
            else
            {
                text = context.EB(true).Ns(value);
            }
            
            // Type 16 gets the text itself. Any other type is parsed back from the text by w,
            // using the column's scale.
            if (dataType == 16) 
            {
                return text;
            }
            
            int scale = columns[column].GetScale();
            return context.EB(true).w(text, dataType, scale);
        }
        
        public void AddNextPageWatcher(EvdeFen.Sql.INextPageWatcher watcher) 
        {
            cursor.pI(watcher);
        }
        
        public CCP EA() 
        {
            return cursor.EA();
        }
        
        public static int btl = -1;
    }
}
