/*
 * Collects target expressions under the name IN(targets) and answers queries about them. v returns
 * the targets as expressions only when each one is a CYa whose alias CNT.v matches against the
 * given table's alias; otherwise it returns null. IX climbs to the root and pq scans the IB()
 * elements. Ij switches to a CYF when more than one target is held.
 */
namespace rno220L
{
    internal sealed class Chm : CFm
    {
        public Chm(CFE parent) : base("IN(targets)", parent, true)
        {
        }
        
        public EvdeFen.Sql.SqlExpression[] v(EvdeFen.Sql.SqlTable table) 
        {
            // The array is sized from gm() before the loop. A single non-matching target returns
            // null rather than a partial array.
            EvdeFen.Sql.SqlExpression[] targets = new EvdeFen.Sql.SqlExpression[this.gm()];
            int count = 0;
            CBS<CFF> iterator = this.i();
            try
            {
                while (iterator.MoveNext()) 
                {
                    CFF target = iterator.Current;
                    
                    if (!(target is CYa && CNT.v(((CYa) target).El().GetAlias(), table.GetAlias()))) 
                    {
                        return null;
                    }
                    
                    targets[count++] = ((CYa) target).Es();
                }
            }
            finally
            {
                if (iterator != null) 
                {
                    ((System.IDisposable) iterator).Dispose();
                }
            }
            
            return targets;
        }
        
        public override bool Ih() 
        {
            return true;
        }
        
        public override bool IX() 
        {
            CFE root = this;
            
            while (root.IV() != null) 
            {
                root = root.IV();
            }
            
            // When this element has no parent it is its own root, and the answer is false;
            // otherwise the root's IX decides.
            return (object) root != (object) this && root.IX();
        }
        
        public override bool pq() 
        {
            CBS<CFh> iterator = IB().i();
            try
            {
                while (iterator.MoveNext()) 
                {
                    // Returns true at the first element of IB() whose pq is true; an empty
                    // collection gives false.
                    if (iterator.Current.pq()) 
                    {
                        return true;
                    }
                }
            }
            finally
            {
                if (iterator != null) 
                {
                    ((System.IDisposable) iterator).Dispose();
                }
            }
            
            return false;
        }
        
        public override CFO Ij(bool flag) 
        {
            // One target keeps the base result; two or more give a new CYF regardless of flag.
            return this.gm() > 1 ? new CYF() : base.Ij(flag);
        }
    }
}
