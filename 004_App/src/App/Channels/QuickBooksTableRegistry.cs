/*
 * Writes the list of available tables as one committed Request row per AddTable call, but only
 * when AttributeFormatter.ShouldListTables allows it. Each row carries the common attributes from
 * SetTableAttributes plus extra other: keys that depend on which AddTable overload is used. The
 * short form is for standalone entities, and the twelve-argument form adds child tables, a minor
 * version and availability. The fifteen-argument form serves line-item tables and adds a parent
 * type, a line key and the element path to expand. other:customfieldxpath holds each entity's
 * response path, e.g. /IntuitResponse/QueryResponse/Invoice.
 */
using System;
using System.Data.Common;

using App.Channels;

namespace App.Channels
{	
    internal class QuickBooksTableRegistry : QueryProcessorBase, IExecutable
    {
        #region IExecutable Members
        public string GetProviderName()
        {
            String result = "";
            return result;
        }

        /// <summary>
        /// Returns before Initialize when tables are not to be listed, so nothing is written in
        /// that case; otherwise the rows are committed in the order of the calls below.
        /// </summary>
        public void Execute(OperationContext dbAccess)
        {
            bool listTables = AttributeFormatter.ShouldListTables(dbAccess);
            if (!listTables)
            {
                return;
            }
            Initialize(dbAccess);
            {
                // Short form: only the common attributes, with include columns
                // [_query.SelectColumns], support for deleted records set to true, and the
                // custom-field xpath.
                AddTable("CompanyCurrency", "Create, update, delete, and query QuickBooks CompanyCurrency. Applicable only for those companies that enable multicurrency, a companycurrency object defines a currency that is active in the QuickBooks Online company. One or more companycurrency objects are active based on the company's multicurrency business requirements and correspond to the list displayed by the Currency Center in the QuickBooks Online UI.", "CompanyCurrency", "IPPEntity", "", "[_query.SelectColumns]", "true", "/IntuitResponse/QueryResponse/CompanyCurrency");
                // Fifteen-argument form for line items: no aggregates or child tables, server-side
                // count set to false, parent type IPPTransaction, line key Line_Id, and Line as
                // the element pushed on aggregate.
                this.AddTable("CreditMemoLineItems", "Create, update, delete, and query QuickBooks Credit Memo Line Items.", "CreditMemo", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/CreditMemo");
                // Twelve-argument form: the credit memo table names its LineAggregate column, the
                // CreditMemoLineItems child table and its Line_Id key, and leaves minor version
                // and availability empty.
                this.AddTable("CreditMemos", "Create, update, delete, and query QuickBooks Credit Memos.", "CreditMemo", "IPPTransaction", "LineAggregate", "CreditMemoLineItems", "Line_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/CreditMemo");
                // A line-item table can name a sibling child table too: estimate lines point at
                // EstimateLinkedTransactions through LinkedTxnAggregate and LinkedTxn_TxnId.
                this.AddTable("EstimateLineItems", "Create, update, delete, and query QuickBooks Estimate Line Items.", "Estimate", "IPPLineItem", "LinkedTxnAggregate", "EstimateLinkedTransactions", "LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/Estimate");
                // Linked transactions are expanded from LinkedTxn rather than Line and keyed by
                // LinkedTxn_TxnId. The linked-transaction tables for estimates, invoices and
                // purchase orders are the only rows that set a collection id name, LinkedTxnId.
                this.AddTable("EstimateLinkedTransactions", "Create, update, delete, and query QuickBooks Estimate Line Items.", "Estimate", "IPPLineItem", "LineAggregate", "EstimateLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/Estimate");
                // Aggregate columns, child tables and child line keys are comma lists written in
                // matching order. LineAggregate lines up with EstimateLineItems and Line_Id, and
                // LinkedTxnAggregate with EstimateLinkedTransactions and LinkedTxn_TxnId.
                this.AddTable("Estimates", "Create, update, delete, and query QuickBooks Estimates.", "Estimate", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "EstimateLineItems,EstimateLinkedTransactions", "Line_Id,LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/Estimate");
                this.AddTable("InvoiceLineItems", "Create, update, delete, and query QuickBooks Invoice Line Items.", "Invoice", "IPPLineItem", "LinkedTxnAggregate", "InvoiceLinkedTransactions", "LinkedTxn_TxnId", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/Invoice");
                this.AddTable("InvoiceLinkedTransactions", "Create, update, delete, and query QuickBooks Invoice Line Items.", "Invoice", "IPPLineItem", "LineAggregate", "InvoiceLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/Invoice");
                this.AddTable("Invoices", "Create, update, delete, and query QuickBooks Invoices.", "Invoice", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "InvoiceLineItems,InvoiceLinkedTransactions", "Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/Invoice");
                // JournalCode is the only row that sets a minor version, 3, and it leaves support
                // for deleted records empty.
                this.AddTable("JournalCode", "Create, update, delete, and query QuickBooks Journal Codes.", "JournalCode", "IPPEntity", "", "", "", "[_query.SelectColumns]", "", "3", "", "/IntuitResponse/QueryResponse/JournalCode");
                this.AddTable("PurchaseOrderLinkedTransactions", "Create, update, delete, and query QuickBooks Invoice Line Items.", "PurchaseOrder", "IPPLineItem", "LineAggregate", "PurchaseOrderLineItems", "Line_Id", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "LinkedTxn_TxnId", "LinkedTxn", "LinkedTxnId", "/IntuitResponse/QueryResponse/PurchaseOrder");
                this.AddTable("PurchaseOrders", "Create, update, delete, and query QuickBooks Purchase Orders.", "PurchaseOrder", "IPPTransaction", "LineAggregate,LinkedTxnAggregate", "PurchaseOrderLineItems,PurchaseOrderLinkedTransactions", "Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/PurchaseOrder");

                // Every recurring table uses the single RecurringTransaction entity and differs
                // only in the last step of its xpath. Aggregate names and keys carry the
                // transaction type as a prefix, such as Invoice_LineAggregate and Invoice_Line_Id.
                // Support for deleted records and the minor version are left empty. The
                // linked-transaction child here is the non-recurring InvoiceLinkedTransactions
                // table.
                this.AddTable("RecurringInvoiceTransactions", "Create and query QuickBooks Recurring Transaction for Invoice.", "RecurringTransaction", "IPPTransaction", "Invoice_LineAggregate,Invoice_LinkedTxnAggregate", "RecurringInvoiceTransactionsLineItems,InvoiceLinkedTransactions", "Invoice_Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Invoice");
                // Recurring line items push on a path under the type element, Invoice/Line, and
                // key on Invoice_Line_Id. Server-side count and support for deleted records are
                // left empty rather than false.
                this.AddTable("RecurringInvoiceTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for Invoice.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Invoice_Line_Id", "Invoice/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Invoice");
                this.AddTable("RecurringEstimateTransactions", "Create and query QuickBooks Recurring Transaction for Estimates.", "RecurringTransaction", "IPPTransaction", "Estimate_LineAggregate,Estimate_LinkedTxnAggregate", "RecurringEstimateTransactionsLineItems,EstimateLinkedTransactions", "Estimate_LineId,LinkedTxnId", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Estimate");
                this.AddTable("RecurringEstimateTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for Estimate.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Estimate_LineId", "Estimate/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Estimate");
                // The SalesReceipt rows, recurring or not, list a second child line key,
                // TaxLine_Id, alongside a single aggregate and a single child table.
                this.AddTable("RecurringSalesReceiptTransactions", "Create and query QuickBooks Recurring Transaction for SalesReceipt.", "RecurringTransaction", "IPPTransaction", "SalesReceipt_LineAggregate", "RecurringSalesReceiptTransactionsLineItems", "SalesReceipt_Line_Id,TaxLine_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/SalesReceipt");
                this.AddTable("RecurringSalesReceiptTransactionsLineItems", "Create and query QuickBooks Recurring Transaction Line Items for SalesReceipt.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "SalesReceipt_LineId", "SalesReceipt/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/SalesReceipt");
                this.AddTable("RecurringCreditMemoTransactions", "Create and query QuickBooks Recurring Transactions for CreditMemo.", "RecurringTransaction", "IPPTransaction", "CreditMemo_LineAggregate", "RecurringCreditMemoTransactionsLineItems", "CreditMemo_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/CreditMemo");
                this.AddTable("RecurringCreditMemoTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for CreditMemo.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "CreditMemo_LineId", "CreditMemo/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/CreditMemo");
                this.AddTable("RecurringDepositTransactions", "Create and query QuickBooks Recurring Transactions for Deposits.", "RecurringTransaction", "IPPTransaction", "Deposit_LineAggregate,Deposit_LinkedTxnAggregate", "RecurringDepositTransactionsLineItems", "Deposit_Line_Id,LinkedTxn_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Deposit");
                this.AddTable("RecurringDepositTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for Deposits.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Deposit_LineId", "Deposit/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Deposit");
                this.AddTable("RecurringPurchaseTransactions", "Create and query QuickBooks Recurring Transaction for Purchases.", "RecurringTransaction", "IPPTransaction", "Purchase_LineAggregate", "RecurringPurchaseTransactionsLineItems", "Purchase_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Purchase");
                this.AddTable("RecurringPurchaseTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for Purchases.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "Purchase_LineId", "Purchase/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Purchase");
                this.AddTable("RecurringRefundReceiptTransactions", "Create and query QuickBooks Recurring Transaction for RefundReceipt.", "RecurringTransaction", "IPPTransaction", "RefundReceipt_LineAggregate", "RecurringRefundReceiptTransactionsLineItems", "RefundReceipt_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/RefundReceipt");
                this.AddTable("RecurringRefundReceiptTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for RefundReceipt.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "RefundReceipt_LineId", "RefundReceipt/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/RefundReceipt");
                // Transfers have no aggregates or child tables, so this row holds the common
                // attributes with empty child, minor-version and availability values.
                this.AddTable("RecurringTransferTransactions", "Create and query QuickBooks Recurring Transactions for Transfers.", "RecurringTransaction", "IPPTransaction", "", "", "", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/Transfer");
                this.AddTable("RecurringVendorCreditTransactions", "Create and query QuickBooks Recurring Transactions for VendorCredits.", "RecurringTransaction", "IPPTransaction", "VendorCredit_LineAggregate", "RecurringVendorCreditTransactionsLineItems", "VendorCredit_Line_Id", "[_query.SelectColumns]", "", "", "", "/IntuitResponse/QueryResponse/RecurringTransaction/VendorCredit");
                this.AddTable("RecurringVendorCreditTransactionsLineItems", "Create and query QuickBooks Recurring Transactions Line Items for VendorCredit.", "RecurringTransaction", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "", "", "IPPTransaction", "VendorCredit_LineId", "VendorCredit/Line", "", "/IntuitResponse/QueryResponse/RecurringTransaction/VendorCredit");

                // Refund receipts and sales receipts follow the same pattern of a main table plus
                // a line-item table as credit memos, with Line as the pushed element and Line_Id
                // as the key.
                this.AddTable("RefundReceiptLineItems", "Create, update, delete, and query QuickBooks RefundReceiptLineItems.", "RefundReceipt", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/RefundReceipt");
                this.AddTable("RefundReceipts", "Create, update, delete, and query QuickBooks RefundReceipts.", "RefundReceipt", "IPPTransaction", "LineAggregate", "RefundReceiptLineItems", "Line_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/RefundReceipt");
                this.AddTable("SalesReceiptLineItems", "Create, update, delete, and query QuickBooks Sales Receipt Line Items.", "SalesReceipt", "IPPLineItem", "", "", "", "[_query.SelectColumns]", "true", "false", "IPPTransaction", "Line_Id", "Line", "", "/IntuitResponse/QueryResponse/SalesReceipt");
                this.AddTable("SalesReceipts", "Create, update, delete, and query QuickBooks Sales Receipts.", "SalesReceipt", "IPPTransaction", "LineAggregate", "SalesReceiptLineItems", "Line_Id,TaxLine_Id", "[_query.SelectColumns]", "true", "", "", "/IntuitResponse/QueryResponse/SalesReceipt");
            }
        }

        /// <summary>
        /// Writes the attributes shared by every table row into the pending Request row without
        /// committing it; callers commit after adding their own attributes. Catalog and schema
        /// names come from Connection, so every row reports the same ones.
        /// </summary>
        private void SetTableAttributes(String tableName, String description, String entityName, String objectType, String aggregateColumns, String includeColumns, String supportGetDeleted, String customFieldXPath)
        {
            Request.SetAttribute("TableName", tableName);
            Request.SetAttribute("TableType", "TABLE");
            Request.SetAttribute("Description", description);
            Request.SetAttribute("BaseCatalogName", Connection.GetCatalogName());
            Request.SetAttribute("BaseSchemaName", Connection.GetSchemaName());
            Request.SetAttribute("other:entityname", entityName);
            Request.SetAttribute("other:objecttype", objectType);
            Request.SetAttribute("other:aggregatecolumns", aggregateColumns);
            Request.SetAttribute("other:includecolumns", includeColumns);
            Request.SetAttribute("other:supportgetdeleted", supportGetDeleted);
            // Fixed to true for every table, since each AddTable overload passes through here.
            Request.SetAttribute("other:supportscustomfield", "true");
            Request.SetAttribute("other:customfieldxpath", customFieldXPath);
        }
        /// <summary>
        /// Short form: commits a row holding only the common attributes.
        /// </summary>
        private void AddTable(String tableName, String description, String entityName, String objectType, String aggregateColumns, String includeColumns, String supportGetDeleted, String customFieldXPath)
        {
            this.SetTableAttributes(tableName, description, entityName, objectType, aggregateColumns, includeColumns, supportGetDeleted, customFieldXPath);
            Request.CommitRow();
        }

        /// <summary>
        /// Adds child tables, child line keys, minor version and online availability to the common
        /// attributes before committing.
        /// </summary>
        private void AddTable(String tableName, String description, String entityName, String objectType, String aggregateColumns, String childTables, String childLineKeys, String includeColumns, String supportGetDeleted, String minorVersion, String availableOnline, String customFieldXPath)
        {
            this.SetTableAttributes(tableName, description, entityName, objectType, aggregateColumns, includeColumns, supportGetDeleted, customFieldXPath);
            Request.SetAttribute("other:childtables", childTables);
            Request.SetAttribute("other:childlinekeys", childLineKeys);
            Request.SetAttribute("other:minorversion", minorVersion);
            Request.SetAttribute("other:availableonline", availableOnline);
            Request.CommitRow();
        }

        /// <summary>
        /// Line-item form: adds child tables, child line keys, server-side count support, parent
        /// type, line key, the element path pushed on aggregate and the collection id name before
        /// committing. It writes no minor version or availability keys.
        /// </summary>
        private void AddTable(String tableName, String description, String entityName, String objectType, String aggregateColumns, String childTables, String childLineKeys, String includeColumns, String supportGetDeleted, String countSupported, String parentType, String lineKey, String pushOnAggregate, String collectionIdName, String customFieldXPath)
        {
            this.SetTableAttributes(tableName, description, entityName, objectType, aggregateColumns, includeColumns, supportGetDeleted, customFieldXPath);
            Request.SetAttribute("other:childtables", childTables);
            Request.SetAttribute("other:childlinekeys", childLineKeys);
            // Written with this mixed-case spelling, unlike the lower-case other: keys around it.
            Request.SetAttribute("other:CountSupportedServerside", countSupported);
            Request.SetAttribute("other:parenttype", parentType);
            Request.SetAttribute("other:linekey", lineKey);
            Request.SetAttribute("other:pushonaggregate", pushOnAggregate);
            Request.SetAttribute("other:collectionidname", collectionIdName);
            // Each overload commits exactly once, so every AddTable call yields one table row.
            Request.CommitRow();
        }
        #endregion
    }
}
