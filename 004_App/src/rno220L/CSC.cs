/*
 * Holds one column object for subclasses, read through b and replaced through N.
 */
using CData.Sql;

namespace rno220L {
  internal abstract class CSC<TColumn> {
    TColumn column;
    protected CSC(TColumn column) {
      this.column = column;
    }
    public TColumn b() {
      return column;
    }
    protected void N(TColumn column) {
      this.column = column;
    }
  }
}
