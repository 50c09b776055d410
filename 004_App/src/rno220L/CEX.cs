/*
 * Represents a SQL NOT condition over one operand and keeps the source SqlConditionNot and its
 * join, if any. pY, which pm delegates to, returns CFP.h for a value whose Ig holds. Otherwise it
 * returns CFP.L for a value that compares equal to CFP.d, and CFP.d for anything else.
 */
namespace rno220L {
    using EvdeFen.Sql;

    internal class CEX: CCO, CYE, CFh, CFE, CFu, CFF {
        public CEX(EvdeFen.Sql.SqlConditionNot condition, CFE operand, EvdeFen.Sql.SqlJoin join, bool excluded): base("NOT", operand) {
            this.excluded = excluded;
            // gA runs before condition and join are assigned, so at that point only excluded is
            // set.
            gA(condition);
            this.condition = condition;
            this.join = join;
        }
        public EvdeFen.Sql.SqlJoin Ec() {
            EvdeFen.Sql.SqlJoin result = join;
            return result;
        }
        public EvdeFen.Sql.SqlConditionNode pz() {
            EvdeFen.Sql.SqlConditionNode result = condition;
            return result;
        }
        public override void gn(CYY scope) {
            base.gn(scope);
            // pY passes this context to sV, so context is unset until gn has run.
            context = scope.pR();
            CFE operand = w();
            if (!(operand == null))
            {
                gm(operand.pc());
            }
        }
        protected override CFF pY(CFF value) {
            CFF negated;
            CFF nullResult;
            if (value.Ig())
            {
                nullResult = CFP.h;
                return nullResult;
            }
            negated = value.sV(CFP.d, context) == 0 ? CFP.L : CFP.d;
            return negated;
        }
        public override bool Ih()
        {
            bool result = true;
            return result;
        }
        public override bool IX()
        {
            bool result = base.IX() || excluded;
            return result;
        }
        public override bool ID()
        {
            // Any NOT tied to a join reports ID as true, whatever the base class returns.
            bool result = join != null || base.ID();
            return result;
        }
        public override string IT() {
            string result = join == null ? null : join.GetTable() == null ? null : join.GetTable().GetAlias();
            return result;
        }
        protected override CFF pm(CFF value) {
            CFF result = pY(value);
            return result;
        }
        private bool excluded;
        private EvdeFen.Sql.SqlConditionNot condition;
        private EvdeFen.Sql.SqlJoin join;
        private CEw context;
    }
}
