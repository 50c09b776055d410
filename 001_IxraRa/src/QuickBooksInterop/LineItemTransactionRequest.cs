/*
 * Exposes the line items of a transaction request through the generic field accessors and routes
 * expense-line fields to the owning ExpenseLineList2. GetSpecialField and SetSpecialField resolve
 * an alias such as "LineItems" to the collection from GetLineItemCollection, which a subclass has
 * to override because this class returns null. HandleSpecialField serves "ExpenseLineAggregate"
 * from ParentRequest and passes every other name on to TransactionRequest.
 */
namespace QuickBooksInterop {

   internal abstract class LineItemTransactionRequest:TransactionRequest
  {
     protected internal ExpenseLineList2 ParentRequest;
    public ListOrNameRefField ExpenseLines;
    /*
     * Return a handle to the LineItems collection.
     */
    public ItemList IsExtendedRegion()
    {
      return this.ParentRequest.GetItems();
    }
    /*
     * Return a handle to the LineItems collection.
     */
    public virtual ItemList GetLineItemCollection()
    {
      // Returning null here makes both special-field accessors throw status 303 unless a subclass
      // supplies the collection.
      return null;
    }

    public LineItemTransactionRequest(object owner)
    : base (owner)
    {
    }

    protected internal override void OnResponseParsed(XmlTextCodec codec)
    {

      base.OnResponseParsed(codec);

    }


    internal override string GetSpecialField(string name,string field,int index)
    {
      string modname;
      // When there is no secondary link the alias becomes the empty string, so only an empty name
      // would match it.
      modname = (GetSecondaryLinkIndex()==-1?"": Fields[GetSecondaryLinkIndex()].GetPropertyName());

      if (StringUtil.EqualsIgnoreCase(name,"LineItem") ||
          StringUtil.EqualsIgnoreCase(name,"LineItems") ||
          StringUtil.EqualsIgnoreCase(name,"Items") ||
          StringUtil.EqualsIgnoreCase(name,"Item") ||
          StringUtil.EqualsIgnoreCase(name,modname))
      {
        if (GetLineItemCollection()==null) throw new QbStatusException(303,"No LineItems collection present.");
        // The element at index is cast to CompositeField and asked for the child named by field;
        // for example ("Item","Amount",2) reads Amount of the third line.
        return ((CompositeField) GetLineItemCollection()[index]).GetChildValue(field);
      }
      else
        throw new QbStatusException(401,"The field does not exist: "+name+"."+field+"["+index.ToString()+"]");
    }

    internal override void SetSpecialField(string name,string field,string value,int index)
    {
      string modname;
      modname = (GetSecondaryLinkIndex()==-1?"": Fields[GetSecondaryLinkIndex()].GetPropertyName());

      if (StringUtil.EqualsIgnoreCase(name,"LineItem") ||
          StringUtil.EqualsIgnoreCase(name,"LineItems") ||
          StringUtil.EqualsIgnoreCase(name,"Items") ||
          StringUtil.EqualsIgnoreCase(name,"Item") ||
          StringUtil.EqualsIgnoreCase(name,modname))
      {
        if (GetLineItemCollection()==null) throw new QbStatusException(303,"No LineItems collection present.");
        ((CompositeField) GetLineItemCollection()[index]).SetChildValue(field,value);
      }
      else
        throw new QbStatusException(401,"The field does not exist: "+name+"."+field+"["+index.ToString()+"]");
    }

    protected internal override string HandleSpecialField(RequestReader reader)
    {
      if (reader.Matches("ExpenseLineAggregate"))
      {
        int index=reader.GetIndex();
        ExpenseLine line=this.ParentRequest.GetExpenseLine(index);
        // A missing line makes both get and set return an empty string, so a set on a missing line
        // is dropped without an error.
        if (line == null) return "";
        // A get returns the line rendered with this request passed in; a set hands the raw value
        // to the line's SetValue.
        if (reader.IsGet()) return line.Render(this);
        ((XmlRequestBase) line).SetValue(reader.GetValue());
        return "";
      }
      else
        return base.HandleSpecialField(reader);
    }
  }

}
