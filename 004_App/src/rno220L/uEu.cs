/*
 * Writes one metadata entry per table, giving its name, description, entity, object type,
 * aggregate columns and custom-field XPath, plus keys that tie parent tables to their line-item
 * tables. Entries are written through k.jm, with one k.AO() per table, in the order of the calls
 * in sj. Nothing is written when the BP.gK check fails. AddTable, AddParentTable and
 * AddLineItemTable all start from AddTableInfo and differ only in the extra other:* keys they add.
 * The other:customfieldxpath name written here is the one uEC asks of a table's extra info.
 */
using EvdeFen.Core;
using EvdeFen.Sql;

namespace rno220L {
  /// <summary>
  /// Holds no state of its own; each call writes straight to k.
  /// </summary>
  internal class uEu : uuZ, gj {
    public string Ol() {
      string text = "";
      return text;
    }

    public void sj(CwN context) {
      // Returns before P(context) and before any table is written.
      if (!BP.gK(context)) {
        return;
      }

      P(context);

      // CompanyCurrency is the only table added through AddTable, so its entry has no child or
      // parent keys; it reports "true" for supportgetdeleted.
      AddTable("CompanyCurrency", "Create, update, delete, and query QuickBooks CompanyCurrency. Applicable only for those companies that enable multicurrency, a companycurrency object defines a currency that is active in the QuickBooks Online company. One or more companycurrency objects are active based on the company's multicurrency business requirements and correspond to the list displayed by the Currency Center in the QuickBooks Online UI.", "CompanyCurrency", "IPPEntity", "", "[_query.SelectColumns]", "true", "/IntuitResponse/QueryResponse/CompanyCurrency");

      // Non-recurring line-item tables share this pattern: supportgetdeleted "true", "false" for
      // other:CountSupportedServerside and parent type IPPTransaction. Here the pushonaggregate
      // value is Line and the line key is Line_Id.
      AddLineItemTable("CreditMemoLineItems", "Create, update, delete, and query QuickBooks Credit Memo Line Items.", "CreditMemo", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/CreditMemo");

      // The parent names its line-item table in childtables and lists Line_Id, the same value as
      // that table's linekey, with the LineAggregate aggregate column.
      AddParentTable("CreditMemos", "Create, update, delete, and query QuickBooks Credit Memos.", "CreditMemo", "IPPTransaction", "LineAggregate", "CreditMemoLineItems", "Line_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/CreditMemo");

      // EstimateLineItems and EstimateLinkedTransactions list each other as child tables, each
      // giving the other's line key and aggregate column; the Invoice pair below repeats this.
      AddLineItemTable("EstimateLineItems", "Create, update, delete, and query QuickBooks Estimate Line Items.", "Estimate", "IPPLineItem", "LinkedTxnAggregate", "EstimateLinkedTransactions", "LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/Estimate");

      // collectionidname is set only on the linked-transaction tables, always to LinkedTxnId,
      // alongside the LinkedTxn pushonaggregate.
      AddLineItemTable("EstimateLinkedTransactions", "Create, update, delete, and query QuickBooks Estimate Line Items.", "Estimate", "IPPLineItem", "LineAggregate", "EstimateLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/Estimate");

      // With two children, the aggregate columns, child tables and child line keys are comma lists
      // in the same order: LineAggregate with EstimateLineItems and Line_Id, then
      // LinkedTxnAggregate with EstimateLinkedTransactions and LinkedTxn_TxnId.
      AddParentTable("Estimates", "Create, update, delete, and query QuickBooks Estimates.", "Estimate", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "EstimateLineItems,EstimateLinkedTransactions", "Line_Id,LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/Estimate");

      AddLineItemTable("InvoiceLineItems", "Create, update, delete, and query QuickBooks Invoice Line Items.", "Invoice", "IPPLineItem", "LinkedTxnAggregate", "InvoiceLinkedTransactions", "LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/Invoice");

      AddLineItemTable("InvoiceLinkedTransactions", "Create, update, delete, and query QuickBooks Invoice Line Items.", "Invoice", "IPPLineItem", "LineAggregate", "InvoiceLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/Invoice");

      AddParentTable("Invoices", "Create, update, delete, and query QuickBooks Invoices.", "Invoice", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "InvoiceLineItems,InvoiceLinkedTransactions", "Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/Invoice");

      // JournalCode goes through AddParentTable with no children; it is the only table given a
      // minorversion, 3, and its supportgetdeleted is empty.
      AddParentTable("JournalCode", "Create, update, delete, and query QuickBooks Journal Codes.", "JournalCode", "IPPEntity", "", "", "", "[_query.SelectColumns]", "", "3", "", "/IntuitResponse/QueryResponse/JournalCode");

      AddLineItemTable("PurchaseOrderLinkedTransactions", "Create, update, delete, and query QuickBooks Invoice Line Items.", "PurchaseOrder", "IPPLineItem", "LineAggregate", "PurchaseOrderLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/PurchaseOrder");

      AddParentTable("PurchaseOrders", "Create, update, delete, and query QuickBooks Purchase Orders.", "PurchaseOrder", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "PurchaseOrderLineItems,PurchaseOrderLinkedTransactions", "Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/PurchaseOrder");

      // The recurring tables all use the RecurringTransaction entity and differ by the last
      // segment of their customfieldxpath. uEC passes that path and the RecurringTransaction
      // prefix to hi.Az to build the type filter of its custom-field query. They leave
      // supportgetdeleted and minorversion empty, and their child line keys carry the transaction
      // type as a prefix, such as Invoice_Line_Id.
      AddParentTable("RecurringInvoiceTransactions", "Create and query QuickBooks Recurring Transaction for Invoice.", "RecurringTransaction", "IPPTransaction", "Invoice_LineAggregate,Invoice_LinkedTxnAggregate", "RecurringInvoiceTransactionsLineItems,InvoiceLinkedTransactions", "Invoice_Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Invoice");

      // Recurring line-item tables leave supportgetdeleted and CountSupportedServerside empty and
      // use a nested pushonaggregate path, Invoice/Line here, with a linekey prefixed by the
      // transaction type.
      AddLineItemTable("RecurringInvoiceTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for Invoice.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Invoice_Line_Id", "Invoice/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Invoice");

      AddParentTable("RecurringEstimateTransactions", "Create and query QuickBooks Recurring Transaction for Estimates.", "RecurringTransaction", "IPPTransaction", "Estimate_LineAggregate,Estimate_LinkedTxnAggregate", "RecurringEstimateTransactionsLineItems,EstimateLinkedTransactions", "Estimate_LineId,LinkedTxnId", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Estimate");

      AddLineItemTable("RecurringEstimateTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for Estimate.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Estimate_LineId", "Estimate/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Estimate");

      AddParentTable("RecurringSalesReceiptTransactions", "Create and query QuickBooks Recurring Transaction for SalesReceipt.", "RecurringTransaction", "IPPTransaction", "SalesReceipt_LineAggregate", "RecurringSalesReceiptTransactionsLineItems", "SalesReceipt_Line_Id,TaxLine_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/SalesReceipt");

      AddLineItemTable("RecurringSalesReceiptTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for SalesReceipt.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "SalesReceipt_LineId", "SalesReceipt/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/SalesReceipt");

      AddParentTable("RecurringCreditMemoTransactions", "Create and query QuickBooks Recurring Transactions for CreditMemo.", "RecurringTransaction", "IPPTransaction", "CreditMemo_LineAggregate", "RecurringCreditMemoTransactionsLineItems", "CreditMemo_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/CreditMemo");

      AddLineItemTable("RecurringCreditMemoTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for CreditMemo.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "CreditMemo_LineId", "CreditMemo/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/CreditMemo");

      AddParentTable("RecurringDepositTransactions", "Create and query QuickBooks Recurring Transactions for Deposits.", "RecurringTransaction", "IPPTransaction", "Deposit_LineAggregate,Deposit_LinkedTxnAggregate", "RecurringDepositTransactionsLineItems", "Deposit_Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Deposit");

      AddLineItemTable("RecurringDepositTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for Deposits.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Deposit_LineId", "Deposit/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Deposit");

      AddParentTable("RecurringPurchaseTransactions", "Create and query QuickBooks Recurring Transaction for Purchases.", "RecurringTransaction", "IPPTransaction", "Purchase_LineAggregate", "RecurringPurchaseTransactionsLineItems", "Purchase_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Purchase");

      AddLineItemTable("RecurringPurchaseTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for Purchases.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Purchase_LineId", "Purchase/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Purchase");

      AddParentTable("RecurringRefundReceiptTransactions", "Create and query QuickBooks Recurring Transaction for RefundReceipt.", "RecurringTransaction", "IPPTransaction", "RefundReceipt_LineAggregate", "RecurringRefundReceiptTransactionsLineItems", "RefundReceipt_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/RefundReceipt");

      AddLineItemTable("RecurringRefundReceiptTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for RefundReceipt.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "RefundReceipt_LineId", "RefundReceipt/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/RefundReceipt");

      // This table has no aggregate columns or child tables, so its childtables and childlinekeys
      // are written empty.
      AddParentTable("RecurringTransferTransactions", "Create and query QuickBooks Recurring Transactions for Transfers.", "RecurringTransaction", "IPPTransaction", "", "", "", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Transfer");

      AddParentTable("RecurringVendorCreditTransactions", "Create and query QuickBooks Recurring Transactions for VendorCredits.", "RecurringTransaction", "IPPTransaction", "VendorCredit_LineAggregate", "RecurringVendorCreditTransactionsLineItems", "VendorCredit_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/VendorCredit");

      AddLineItemTable("RecurringVendorCreditTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for VendorCredit.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "VendorCredit_LineId", "VendorCredit/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/VendorCredit");

      // RefundReceiptLineItems, like CreditMemoLineItems and SalesReceiptLineItems, has no sibling
      // table, so its aggregate columns, childtables and childlinekeys are empty.
      AddLineItemTable("RefundReceiptLineItems", "Create, update, delete, and query QuickBooks RefundReceiptLineItems.", "RefundReceipt", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/RefundReceipt");

      AddParentTable("RefundReceipts", "Create, update, delete, and query QuickBooks RefundReceipts.", "RefundReceipt", "IPPTransaction", "LineAggregate", "RefundReceiptLineItems", "Line_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/RefundReceipt");

      AddLineItemTable("SalesReceiptLineItems", "Create, update, delete, and query QuickBooks Sales Receipt Line Items.", "SalesReceipt", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/SalesReceipt");

      // Lists Line_Id and TaxLine_Id as child line keys for its single child table, as
      // RecurringSalesReceiptTransactions does.
      AddParentTable("SalesReceipts", "Create, update, delete, and query QuickBooks Sales Receipts.", "SalesReceipt", "IPPTransaction", "LineAggregate", "SalesReceiptLineItems", "Line_Id,TaxLine_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/SalesReceipt");
    }

    /// <summary>
    /// Writes the keys shared by every table but does not call k.AO(), so each caller can add its
    /// own keys before its k.AO(). other:supportscustomfield is fixed to "true", so every table
    /// reports custom-field support.
    /// </summary>
    private void AddTableInfo(string name, string desc, string entityName, string objectType, string aggregateColumns, string selectCols, string childeSupportGetDeleted, string customFieldXPath) {
      k.jm("TableName", name);
      k.jm("TableType", "TABLE");
      k.jm("Description", desc);
      // Catalog and schema come from c, through the same GetCatalogName and GetSchemaName calls
      // uEC uses for its columns.
      k.jm("BaseCatalogName", c.GetCatalogName());
      k.jm("BaseSchemaName", c.GetSchemaName());

      k.jm("other:entityname", entityName);
      k.jm("other:objecttype", objectType);
      k.jm("other:aggregatecolumns", aggregateColumns);
      // selectCols is written as other:includecolumns; every call in sj passes
      // [_query.SelectColumns].
      k.jm("other:includecolumns", selectCols);

      // This is "true" for the non-recurring tables and empty for the recurring ones and
      // JournalCode.
      k.jm("other:supportgetdeleted", childeSupportGetDeleted);
      k.jm("other:supportscustomfield", "true");
      k.jm("other:customfieldxpath", customFieldXPath);
    }

    /// <summary>
    /// Used for a table with no parent or child links: only the shared keys, then k.AO().
    /// </summary>
    private void AddTable(string name, string desc, string entityName, string objectType, string aggregateColumns, string selectCols, string childeSupportGetDeleted, string customFieldXPath) {
      AddTableInfo(name, desc, entityName, objectType, aggregateColumns, selectCols, childeSupportGetDeleted, customFieldXPath);
      k.AO();
    }

    /// <summary>
    /// Adds childtables and childlinekeys, the comma lists naming line-item tables and their keys,
    /// plus minorversion and availableonline; availableonline is empty in every call in sj.
    /// </summary>
    private void AddParentTable(string name, string desc, string entityName, string objectType, string aggregateColumns, string childTables, string childLineKeys, string selectCols, string childeSupportGetDeleted, string minorVersion, string availableOnline, string customFieldXPath) {
      AddTableInfo(name, desc, entityName, objectType, aggregateColumns, selectCols, childeSupportGetDeleted, customFieldXPath);

      //children
      k.jm("other:childtables", childTables);
      k.jm("other:childlinekeys", childLineKeys);
      k.jm("other:minorversion", minorVersion);
      k.jm("other:availableonline", availableOnline);

      k.AO();
    }

    /// <summary>
    /// Adds the child keys of a sibling line table and the keys that tie a line table to its
    /// parent: parenttype, linekey, pushonaggregate and collectionidname. The carryDeletedCommand
    /// argument is written under other:CountSupportedServerside.
    /// </summary>
    private void AddLineItemTable(string name, string desc, string entityName, string objectType, string aggregateColumns, string childTables, string childLineKeys, string selectCols, string childeSupportGetDeleted, string carryDeletedCommand, string parentType, string lineKey, string pushOnAggregate, string collectionIdName, string customFieldXPath) {
      AddTableInfo(name, desc, entityName, objectType, aggregateColumns, selectCols, childeSupportGetDeleted, customFieldXPath);

      //children
      k.jm("other:childtables", childTables);
      k.jm("other:childlinekeys", childLineKeys);

      //Child
      k.jm("other:CountSupportedServerside", carryDeletedCommand);

      k.jm("other:parenttype", parentType);
      // This linekey is the value parent tables list in childlinekeys; for example,
      // CreditMemoLineItems and CreditMemos both use Line_Id.
      k.jm("other:linekey", lineKey);
      k.jm("other:pushonaggregate", pushOnAggregate);
      k.jm("other:collectionidname", collectionIdName);
      k.AO();
    }
  }
}
