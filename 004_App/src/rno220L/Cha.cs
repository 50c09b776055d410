/*
 * Holds per-query execution state. The constructor reads the CuP query, its parameters, metadata,
 * table, connection and two options once, and creates two helpers bound to this instance. Vn
 * adjusts the execution mode to the shape of the select. EE finds a query parameter by name,
 * normalizing '@' and '?' prefixed names on both sides the same way. U and y write log messages
 * through an ILogger.
 */
using System;
using System.Collections.Generic;

using evdefen.util;
using evdefen.sql;

namespace rno220L

{
    internal class Cha : CEw
    {
        private CuP query;
        private int executionMode;
        private CSV context;
        private EvdeFen.Sql.QueryParameterCollection parameters;
        private CSE expressionHelper;
        private CSh statementHelper;
        private EvdeFen.Sql.SqlTable table;
        private bool useRsbTime;
        /// <summary>
        /// Not set by the constructor; stays null until EV assigns it.
        /// </summary>
        private System.Collections.Generic.HashSet<EvdeFen.Sql.SqlTable> tables;
        private wO connection;
        private CYN metadata;
        /// <summary>
        /// Logs message b at level a with fixed category strings; y uses level 6.
        /// </summary>
        public static void U(int a, string b, EvdeFen.Sql.ILogger c) { c.Log(a, "EM", b, "SQL ", "Messag"); }
        public static void y(string a, EvdeFen.Sql.ILogger b) { U(6, a, b); }

        private bool caseSensitive = false;
        /// <summary>
        /// The connection is cast to wO, so a connection of another type throws here. Both options
        /// are read with false as the default argument.
        /// </summary>
        public Cha(CuP IP, int mode, CSV pc)
        {
            this.query = IP;
            this.parameters = IP.GetQueryParameters();
            this.executionMode = mode;
            this.context = pc;
            this.metadata = IP.Vl();
            this.table = IP.VW();
            expressionHelper = new CSS.IQ(this);
            statementHelper = new CSN.IU(this);
            this.connection = (wO)IP.GetConnection();
            this.useRsbTime = this.connection.qj(EvdeFen.Sql.DbOptions.UseRSBTime, false);
            caseSensitive = this.connection.qq("QueryEngineCaseSensitive", false);
        }
        public wO VD() { return this.connection; }
        /// <summary>
        /// Picks Ws when a is true, otherwise WO.
        /// </summary>
        public Tu EB(bool a) { Tu b = a ? this.connection.Ws() : this.connection.WO(); return b; }
        public bool Vz() { return this.useRsbTime; }
        public CSE Bc() { return expressionHelper; }
        public CSh Bl() { return statementHelper; }
        /// <summary>
        /// True when the case-sensitivity option is off, which is the value used when it is read as
        /// false.
        /// </summary>
        public bool Bq() { return !this.caseSensitive; }
        public CSV VR() { return this.context; }
        public EvdeFen.Sql.QueryParameterCollection VF() { return this.parameters; }
        /// <summary>
        /// Mode 0, and any mode for which mm.C holds, is returned unchanged. For a mode where mm.v
        /// holds, 0 is returned when the select has a WHERE, a join, DISTINCT, GROUP BY, ORDER BY,
        /// or a formula column whose name passes Chi.x; otherwise the mode is kept. Example: a
        /// DISTINCT select under such a mode yields 0.
        /// </summary>
        public int Vn()
        {
            if (this.executionMode == 0 || mm.C(this.executionMode) == true)
            {
                return this.executionMode;
            }
            else if (mm.v(this.executionMode) == true)
            {
                EvdeFen.Sql.SqlQueryStatement sel = query.GetQuery().GetQuery().GetSelect();

                if (sel.GetCriteria() != null || sel.IsJoinQuery() == true || sel.IsDistinct() == true ||
                    sel.GetGroupBy().Size() > 0 || sel.GetOrderBy().Size() > 0)
                {
                    return 0;
                }

                foreach (EvdeFen.Sql.SqlColumn col in sel.GetColumns())
                {
                    if ((col is EvdeFen.Sql.SqlFormulaColumn) && Chi.x(col.GetColumnName()) == true)
                    {
                        return 0;
                    }
                }
            }

            return this.executionMode;
        }
        public CYN VY() { return metadata; }
        public EvdeFen.Sql.SqlTable Vm() { return table; }
        public CET VT() { return this.context.e(); }
        public CuB Vu() { return this.context.M(); }
        public System.Collections.Generic.HashSet<EvdeFen.Sql.SqlTable> VK() { return this.tables; }
        public void EV(System.Collections.Generic.HashSet<EvdeFen.Sql.SqlTable> value) { this.tables = value; }
        public CuP VX() { return this.query; }
        /// <summary>
        /// With no parameters assigned, throws unless mm.C holds for the mode; in that case it
        /// returns a new parameter named n with type code 16 and value "0". Otherwise returns the
        /// first parameter whose normalized name matches, and throws when none does.
        /// </summary>
        public EvdeFen.Sql.QueryParameter EE(string n)
        {
            EvdeFen.Sql.QueryParameterCollection pc = this.VF();
            if (pc == null || pc.Count == 0)
            {
                if (mm.C(this.executionMode) == false)
                {
                    throw new Exception("Parameters not assigned");
                }
                else
                {
                    return new EvdeFen.Sql.QueryParameter(n, 16, "0");
                }
            }
            else
            {
                // need to handle no @ or @ prefix in lookup
                string n1 = n;
                // A leading '@', or a leading '?' followed by more characters, sends the name
                // through CBK.b(…, 1); a lone "?" is compared as is. Stored names get the same
                // treatment, so both sides are normalized alike.
                if ((n[0] == '@' || (n[0] == '?' && n.Length > 1)))
                {
                    n1 = CBK.b(n, 1);
                }

                foreach (var qp in pc)
                {
                    var n2 = qp.GetName();
                    if ((n2[0] == '@' || (n2[0] == '?' && n2.Length > 1)))
                    {
                        n2 = CBK.b(n2, 1);
                    }

                    // The first match wins, so names that are equal after normalization resolve to
                    // the earliest parameter.
                    if (CNT.v(n1, n2) == true)
                    {
                        return qp;
                    }
                }

                throw new Exception("Parameter '" + n1 + "' not found");
            }
        }
    }
}
