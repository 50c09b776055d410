/*
 * Runs one query through the executor with a row cap. The finally block hands CuK.N the captured
 * exception and the result set, whichever was set, so the outcome is reported before any failure
 * propagates.
 */
namespace rno220L {
    internal class CEL {
        private CuP query;
        private Cuw executor;
        private bool flag;
        public CEL(Cuw executor, CuP query, bool flag) {
            this.query = query;
            this.executor = executor;
            this.flag = flag;
        }
        public EvdeFen.Sql.IResultSet P(int maxRows) {
            EvdeFen.Sql.IResultSet resultSet = null;
            System.Exception error = null;
            EvdeFen.Sql.IResultSet result;
            try {
                if (CuK.brx) {
                    CuK.r("*** Turned into the query ***\n\t" + query.GetQuery().GetQuery().GetStatement());
                }
                // flag is inverted before it reaches Wl, so a true flag passes false.
                resultSet = executor.Wl(query, maxRows, !flag);
            } catch (System.Exception exception) {
                error = exception;
                throw;
            } finally {
                CuK.N(error, resultSet);
            }
            result = resultSet;
            return result;
        }
    }
}
