/*
 * Serves as a base for formula columns that keep a lazily created argument list and leave
 * evaluation to subclasses. gn must run before evaluation, because it stores the query's context
 * and the column info that ER supplies. Until then, sX falls back to this.M(column). Il and gY
 * forward to EY and Em.
 */
namespace rno220L
{
    using System.Collections.Generic;

    internal abstract class CSd : CFq
    {
        private YaZ<CFh> arguments;
        private EvdeFen.Sql.ColumnInfo columnInfo;
        private CEw evaluationContext;

        protected abstract EvdeFen.Sql.ColumnInfo ER(CYY query);
        protected abstract CFF EY(CFj values);
        protected abstract CFF Em(CFj values);

        internal CSd(EvdeFen.Sql.SqlFormulaColumn column, string name, CFE source) : base(name, source)
        {
            this.gA(column);
        }

        protected CEw i()
        {
            CEw context = this.evaluationContext;
            return context;
        }

        protected override EvdeFen.Sql.ColumnInfo sX(int column, int kind)
        {
            EvdeFen.Sql.ColumnInfo info = (this.columnInfo != null) ? this.columnInfo : this.M(column);
            return info;
        }

        public override void sB(CFh previous, CFh replacement)
        {
            // A null previous appends replacement. Otherwise the first argument that is the same
            // reference as previous is replaced in place, and if none is, the list stays
            // unchanged.
            YaZ<CFh> list = this.IB();
            if (previous == null)
            {
                list.Add(replacement);
            }
            else
            {
                for (int index = 0; index < list.gm(); index++)
                {
                    CFh h = list.jh(index);
                    if (ReferenceEquals(h, previous))
                    {
                        list.N(index, replacement);
                        break;
                    }
                }
            }
        }

        public override YaZ<CFh> IB()
        {
            // Created on first access, so sB, IA and subclasses all share one list.
            if (this.arguments == null)
            {
                this.arguments = new YaZ<CFh>();
            }
            return this.arguments;
        }

        public override bool IA()
        {
            System.Collections.Generic.IEnumerator<CFh> iterator = this.IB().i();
            try
            {
                while (iterator.MoveNext())
                {
                    // Every argument is cast to CFE. The result is true only when all of them
                    // report IA(), and true for an empty list.
                    CFE cfe = (CFE) iterator.Current;
                    bool flag = cfe.IA();
                    if (!flag)
                    {
                        return false;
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
            return true;
        }

        public override void gn(CYY query)
        {
            // The context is stored before ER runs, so a subclass's ER can already reach it
            // through i().
            this.evaluationContext = query.pR();
            this.columnInfo = this.ER(query);
        }

        protected override CFF Il(CFj values)
        {
            CFF result = this.EY(values);
            return result;
        }

        public override CFF gY(CFj values)
        {
            CFF result = this.Em(values);
            return result;
        }
    }
}
