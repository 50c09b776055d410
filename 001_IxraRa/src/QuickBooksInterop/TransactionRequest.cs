/*
 * Base for transaction requests: builds the query, delete and void envelopes around ElementName,
 * and refreshes the linked lists and the parent list after a response is parsed. Two flags feed
 * QuerySuffix: IncludeLineItems (default true) and IncludeLinkedTxns (default false). Subclasses
 * supply ElementName and the two link indexes. HandleSpecialField maps the transaction id aliases
 * onto the base Id fields and keeps an exchange rate field in step with an optional listener.
 */
namespace QuickBooksInterop {
  using System;

  internal abstract class TransactionRequest : XmlRequestBase2
  {

    protected internal TextRequestList Parent;

    public CurrencyField PrimaryLink;
    public CurrencyField SecondaryLink;
    public StringField RateListener;
    public FloatField ExchangeRateField;

    // index into Fields of the linked properties, -1 if there is none
    internal abstract int GetPrimaryLinkIndex();

    internal abstract int GetSecondaryLinkIndex();

    public void SetIncludeLinkedTxns(bool value) {
      IncludeLinkedTxns = value;
    }

    public bool GetIncludeLinkedTxns() {
      return IncludeLinkedTxns;
    }

    public void SetIncludeLineItems(bool value) {
      IncludeLineItems = value;
    }

    /// <summary>
    /// Reports IncludeLineItems, which QuerySuffix uses to decide whether to ask for line items.
    /// </summary>
    public bool IsExtendedRegion() {
      return IncludeLineItems;
    }

    public bool IncludeLinkedTxns = false;
    public bool IncludeLineItems = true;

    public TransactionRequest(object owner)
      : base (owner)
    {
    }

    internal string ModClose()
    {
      // Returns the opening of the void request, which carries the transaction type; ModOpen
      // returns the matching close tag, and Cancel passes the two in that order.
      return "<TxnVoidRq><TxnVoidType>"+ElementName()+"</TxnVoidType>";
    }

    internal string ModOpen()
    {
      return "</TxnVoidRq>";
    }

    /// <summary>
    /// Void this transaction. XML <code>&lt;TxnVoidRq&gt;</code>.
    /// </summary>
    public void Cancel()
    {

      // ElementName = Transaction name

      if (!ElementName().Equals("Invoice") &&
         !ElementName().Equals("SalesReceipt") &&
         !ElementName().Equals("CreditMemo") &&
         !ElementName().Equals("Bill") &&
         !ElementName().Equals("VendorCredit") &&
         !ElementName().Equals("Check") &&
         !ElementName().Equals("CreditCardCharge") &&
         !ElementName().Equals("CreditCardCredit") &&
         !ElementName().Equals("JournalEntry") &&
         !ElementName().Equals("Deposit") &&
         !ElementName().Equals("InventoryAdjustment"))
      {
        // Only the eleven listed types can be voided; any other ElementName throws status 999
        // before a request is built.
        throw new QbStatusException(999,"Internal error: Cancel not supported for "+ElementName());
      }

      string xmlrq;

      // The void envelope is wrapped and sent with the same action code 6.
      xmlrq = WrapRequest(6,ModClose(),ModOpen());

      ProcessRequest(xmlrq,6);

    }

    internal override string DeletePrefix()
    {
      return "<TxnDelRq><TxnDelType>"+ElementName()+"</TxnDelType>";
    }

    internal override string DeleteSuffix()
    {
      return "</TxnDelRq>";
    }

    internal override string QueryPrefix()
    {
      return "<"+ElementName()+"QueryRq><TxnID>";
    }

    internal override string QuerySuffix()
    {
      // For an Invoice with default flags, no connection info and version 2.0 supported, this
      // yields "</TxnID><IncludeLineItems>true</IncludeLineItems>", then the include-ret elements,
      // then "<OwnerID>0</OwnerID>" and "</InvoiceQueryRq>".
      string xmlrq = "</TxnID>";
      if (!HasConnectionInfo() && this.IsExtendedRegion())
        xmlrq+="<IncludeLineItems>true</IncludeLineItems>";
      if (this.GetIncludeLinkedTxns())
        xmlrq+="<IncludeLinkedTxns>true</IncludeLinkedTxns>";
      xmlrq+=this.BuildIncludeRetElements();
      if (IsVersionSupported("2.0") && !HasConnectionInfo())
        xmlrq+="<OwnerID>0</OwnerID>";
      xmlrq=xmlrq+"</"+ElementName()+"QueryRq>";
      return xmlrq;
    }

    protected internal override void OnResponseParsed(XmlTextCodec codec)
    {
      // Link lists load first and Parent last; a link index of -1 skips that list, and a null
      // Parent is skipped.
      if (GetPrimaryLinkIndex() != -1) ((RequestListBase) Fields[GetPrimaryLinkIndex()]).LoadFromResponse(codec);
      if (GetSecondaryLinkIndex() != -1) ((RequestListBase) Fields[GetSecondaryLinkIndex()]).LoadFromResponse(codec);
      if (Parent != null) Parent.LoadFromResponse(codec);
    }

    protected internal override string HandleSpecialField(RequestReader reader)
    {
      if (reader.Matches("TransactionId"))
      {
        if (reader.IsGet())
        {
          // The alias is rewritten as a new reader on "Id" so the base class handles it exactly
          // like the Id field; a set keeps its value by appending it after "=".
          reader = new RequestReader("Id");
          return base.HandleSpecialField(reader);
        }
        else
        {
          reader = new RequestReader("Id=" + reader.GetValue());
          return base.HandleSpecialField(reader);
        }
      }
      else if (reader.Matches("ro-TransactionId"))
      {
        if (reader.IsGet())
        {
          reader = new RequestReader("ro-Id");
          return base.HandleSpecialField(reader);
        }
        else
        {
          reader = new RequestReader("ro-Id=" + reader.GetValue());
          return base.HandleSpecialField(reader);
        }
      }
      else if (reader.Matches("ExchangeRate"))
      {
        // A set stores the value in ExchangeRateField and, when a listener is present, in
        // RateListener too, so the two hold the same text; the set then returns an empty string.
        if (reader.IsGet()) return ExchangeRateField.GetValue();
        ExchangeRateField.SetFloatValue(reader.GetValue());
        if (RateListener!=null)
        {
          RateListener.SetValue(reader.GetValue());
        }
        return "";
      }

      return base.HandleSpecialField(reader);
    }
  }

}
