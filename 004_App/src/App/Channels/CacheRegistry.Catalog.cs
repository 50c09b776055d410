/*
 * Builds the static table-and-view catalog: one string array per QuickBooks object, appended in a
 * fixed order to a list the caller supplies. Each array starts with a kind marker, "TABLE" or
 * "VIEW", followed by alternating key and value strings: a title, a description, then "other:"
 * metadata keys. Parent and child entries point at each other through those keys. A parent's
 * childtables and childlinekeys name its children, and a child's parenttype, linekey and
 * pushonaggregate tell where its rows sit inside the parent object. The method keeps no state of
 * its own; everything it produces lives in the caller's list.
 */
namespace App.Channels
{
    partial class CacheRegistry
    {
        /// <summary>
        /// Appends exactly 80 arrays to catalog, one per Add call, so the list grows by 80 on every
        /// call. It never clears or checks for existing titles, so a second call on the same list
        /// adds a second copy of every entry. A null catalog throws a NullReferenceException at the
        /// first Add, before anything is added. Entries land in the order written here, which is
        /// roughly alphabetical by title. Any code that looks entries up by position depends on
        /// that order, while lookups by title do not.
        /// </summary>
        private static void PopulateCatalog(System.Collections.Generic.List<string[]> catalog)
        {
            // Every local in this method is assigned from catalog, and List is a reference type,
            // so each one holds the same list reference rather than a copy. All 80 Add calls
            // therefore fill the one list the caller passed in. The per-entry names only label
            // which entry is being added.
            System.Collections.Generic.List<string[]> accounts = catalog;
            // The array layout is element 0 as the kind, then pairs from index 1 on: odd indexes
            // hold keys and even indexes hold their values. This array has 15 elements: the kind
            // plus 7 pairs. Its title is Accounts, and its keys run from description through
            // includecolumns. Every array here keeps that odd length. Adding a key without its
            // value would shift every later key into a value slot.
            accounts.Add(new string[] { "TABLE", "title", "Accounts", "description", "Create, update, delete, and query QuickBooks Accounts.", "other:supportgetdeleted", "true", "other:entityname", "Account", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> attachableRefs = catalog;
            // A child entry: objecttype IPPLineItem with parenttype IPPEntity, and a linekey of
            // AttachableRef_EntityRef. The Attachables entry below lists AttachableRefs in
            // childtables and AttachableRef_EntityRef in childlinekeys, the same string as this
            // linekey. That shared string is what ties the two entries together by value. This
            // entry spells its key "other:collectionIdName" with capitals, while later children
            // use "other:collectionidname". The key strings are stored exactly as written.
            attachableRefs.Add(new string[] { "TABLE", "title", "AttachableRefs", "description", "Attachables", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Attachable", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPEntity", "other:linekey", "AttachableRef_EntityRef", "other:pushonaggregate", "AttachableRef", "other:collectionIdName", "EntityRefId", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> attachables = catalog;
            // Parent of AttachableRefs. Its aggregatecolumns value AttachableRefAggregate is the
            // one aggregate name this entry carries. Its single childtables entry and single
            // childlinekeys entry pair up one to one. There are no commas in any of these three
            // values, so each list has exactly one item.
            attachables.Add(new string[] { "TABLE", "title", "Attachables", "description", "Attachables", "other:supportgetdeleted", "true", "other:entityname", "Attachable", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "AttachableRefAggregate", "other:childtables", "AttachableRefs", "other:childlinekeys", "AttachableRef_EntityRef", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> balanceSheetSummaryReport = catalog;
            // A report view. Instead of entityname and includecolumns it carries other:reporttype
            // with the value BalanceSheet. Like the other entries with
            // other:CountSupportedServerside, it stores the value as the text "False" with a
            // capital F. By contrast, flags such as other:supportgetdeleted use lowercase "true".
            // Callers comparing these values see plain strings, so the case is part of the value.
            balanceSheetSummaryReport.Add(new string[] { "VIEW", "title", "BalanceSheetSummaryReport", "description", "The QuickBooks report BalanceSheet.", "other:CountSupportedServerside", "False", "other:reporttype", "BalanceSheet" });
            System.Collections.Generic.List<string[]> billLineItems = catalog;
            // BillLineItems is a child of Bills, since it has parenttype IPPTransaction and
            // linekey Line_Id. It also names its own child, BillLinkedTransactions. The next entry
            // in turn lists BillLineItems as its child, so the childtables links between these two
            // entries form a loop rather than a tree.
            billLineItems.Add(new string[] { "TABLE", "title", "BillLineItems", "description", "Create, update, delete, and query QuickBooks Bill Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Bill", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:childtables", "BillLinkedTransactions", "other:childlinekeys", "LinkedTxn_TxnId", "other:aggregatecolumns", "LinkedTxnAggregate", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> billLinkedTransactions = catalog;
            // The linked-transaction child of Bill uses linekey LinkedTxn_TxnId and
            // pushonaggregate LinkedTxn. It also sets other:collectionidname to LinkedTxnId. Its
            // aggregatecolumns value LineAggregate matches the aggregate name Bills uses for its
            // line items.
            billLinkedTransactions.Add(new string[] { "TABLE", "title", "BillLinkedTransactions", "description", "Create, update, delete, and query QuickBooks Invoice Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Bill", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "LinkedTxn_TxnId", "other:collectionidname", "LinkedTxnId", "other:pushonaggregate", "LinkedTxn", "other:childtables", "BillLineItems", "other:childlinekeys", "Line_Id", "other:aggregatecolumns", "LineAggregate", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> billPaymentLineItems = catalog;
            // Bill payment lines use a three-part linekey, Line_LinkedTxn_TxnId, rather than
            // Line_Id. The BillPayments entry below repeats that exact string in its
            // childlinekeys. A change to one string must therefore be matched in the other to keep
            // the pair aligned.
            billPaymentLineItems.Add(new string[] { "TABLE", "title", "BillPaymentLineItems", "description", "Create, update, delete, and query QuickBooks Bill Payment Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "BillPayment", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_LinkedTxn_TxnId", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> billPayments = catalog;
            // Parent with one child. Its childtables value is BillPaymentLineItems and its
            // childlinekeys value is Line_LinkedTxn_TxnId, each with no comma.
            billPayments.Add(new string[] { "TABLE", "title", "BillPayments", "description", "Create, update, delete, and query QuickBooks Bill Payments.", "other:supportgetdeleted", "true", "other:entityname", "BillPayment", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "BillPaymentLineItems", "other:childlinekeys", "Line_LinkedTxn_TxnId", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> bills = catalog;
            // Comma lists pair up by position. LineAggregate goes with BillLineItems and Line_Id,
            // and LinkedTxnAggregate goes with BillLinkedTransactions and LinkedTxn_Id. The values
            // are single strings with no spaces after the commas. Reordering one list without the
            // others would move a child table onto another child's key.
            bills.Add(new string[] { "TABLE", "title", "Bills", "description", "Create, update, delete, and query QuickBooks Bills.", "other:supportgetdeleted", "true", "other:entityname", "Bill", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate,LinkedTxnAggregate", "other:childtables", "BillLineItems,BillLinkedTransactions", "other:childlinekeys", "Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> budgetDetails = catalog;
            // A VIEW can also be a child. BudgetDetails has objecttype IPPLineItem, parenttype
            // IPPEntity, linekey BudgetDetail_Id and pushonaggregate BudgetDetail, just like a
            // line-item TABLE. The kind marker in element 0 is separate from these parent and
            // child keys.
            budgetDetails.Add(new string[] { "VIEW", "title", "BudgetDetails", "description", "Query QuickBooks BudgetDetails.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Budget", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPEntity", "other:linekey", "BudgetDetail_Id", "other:pushonaggregate", "BudgetDetail", "other:collectionidname", "DetailId", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> budgets = catalog;
            // Parent-side view for Budget. It carries no childtables, childlinekeys or
            // aggregatecolumns keys at all.
            budgets.Add(new string[] { "VIEW", "title", "Budgets", "description", "Query QuickBooks Budgets.", "other:supportgetdeleted", "true", "other:entityname", "Budget", "other:objecttype", "IPPEntity", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> classes = catalog;
            // The title here is the singular Class, unlike most plural titles, and the local is
            // named classes. Titles are taken from the strings, not from the local names.
            classes.Add(new string[] { "TABLE", "title", "Class", "description", "Create, update, delete, and query QuickBooks Classes.", "other:supportgetdeleted", "true", "other:entityname", "Class", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> companyCurrency = catalog;
            // Adds other:isinternal "true" at the end of the array. Every title in this method
            // ending in Internal carries that key. Some recurring entries also carry it without
            // the suffix, so the flag, not the title, is the thing to check.
            companyCurrency.Add(new string[] { "TABLE", "title", "CompanyCurrencyInternal", "description", "Create, update, delete, and query QuickBooks CompanyCurrency. Applicable only for those companies that enable multicurrency, a companycurrency object defines a currency that is active in the QuickBooks Online company. One or more companycurrency objects are active based on the company's multicurrency business requirements and correspond to the list displayed by the Currency Center in the QuickBooks Online UI.", "other:supportgetdeleted", "true", "other:entityname", "CompanyCurrency", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> companyInfo = catalog;
            // CompanyInfo has no other:supportgetdeleted key, and its aggregatecolumns value is
            // NameValue rather than a Line or LinkedTxn aggregate name.
            companyInfo.Add(new string[] { "VIEW", "title", "CompanyInfo", "description", "Retrieve information about the QuickBooks company.", "other:CountSupportedServerside", "False", "other:entityname", "CompanyInfo", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "NameValue", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> creditCarixraRa = catalog;
            creditCarixraRa.Add(new string[] { "VIEW", "title", "CreditCarixraRa", "description", "Query QuickBooks Credit Card Payments.", "other:entityname", "CreditCarobmeRiaTxn", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> creditMemoLineItems = catalog;
            // A child of CreditMemo with linekey Line_Id and pushonaggregate Line. It is marked
            // internal, as is the parent entry that follows it.
            creditMemoLineItems.Add(new string[] { "TABLE", "title", "CreditMemoLineItemsInternal", "description", "Create, update, delete, and query QuickBooks Credit Memo Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "CreditMemo", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> creditMemos = catalog;
            // The childtables value is CreditMemoLineItems, while the child entry above is titled
            // CreditMemoLineItemsInternal. The two strings are stored exactly as written here.
            creditMemos.Add(new string[] { "TABLE", "title", "CreditMemosInternal", "description", "Create, update, delete, and query QuickBooks Credit Memos.", "other:supportgetdeleted", "true", "other:entityname", "CreditMemo", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "CreditMemoLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> customerBalanceDetail = catalog;
            // The only entry with other:columns. Its value is one comma-separated string of ten
            // report column names, stored without spaces. Like the other report entry, it has
            // reporttype and no entityname.
            customerBalanceDetail.Add(new string[] { "VIEW", "title", "CustomerBalanceDetail", "description", "The QuickBooks report CustomerBalanceDetail.", "other:CountSupportedServerside", "False", "other:reporttype", "CustomerBalanceDetail", "other:columns", "tx_date,txn_type,doc_num,due_date,subt_home_amount,subt_home_open_bal,rbal_home_open_bal,subt_amount,subt_open_bal,rbal_open_bal" });
            System.Collections.Generic.List<string[]> customers = catalog;
            // Several top-level entities share this shape: kind TABLE, supportgetdeleted "true",
            // objecttype IPPEntity, aggregatecolumns present but empty, and includecolumns.
            // Customers is one of them, along with Departments, Employees, PaymentMethods, Terms
            // and Vendors.
            customers.Add(new string[] { "TABLE", "title", "Customers", "description", "Create, update, delete, and query QuickBooks Customers.", "other:supportgetdeleted", "true", "other:entityname", "Customer", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> customerTypes = catalog;
            // CustomerTypes has the same keys as Customers but is marked VIEW instead of TABLE.
            customerTypes.Add(new string[] { "VIEW", "title", "CustomerTypes", "description", "Query QuickBooks Customer Types.", "other:supportgetdeleted", "true", "other:entityname", "CustomerType", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> departments = catalog;
            departments.Add(new string[] { "TABLE", "title", "Departments", "description", "Create, update, delete, and query QuickBooks Departments.", "other:supportgetdeleted", "true", "other:entityname", "Department", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> depositLineItems = catalog;
            // A child of Deposit with the usual Line_Id and Line pair. It has no childtables of
            // its own.
            depositLineItems.Add(new string[] { "TABLE", "title", "DepositLineItems", "description", "Create, update, delete, and query QuickBooks Deposit Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Deposit", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> deposits = catalog;
            // Deposits lists two children by position. DepositLineItems goes with Line_Id, and
            // DepositLinkedTransactions goes with LinkedTxn_Id.
            deposits.Add(new string[] { "TABLE", "title", "Deposits", "description", "Create, update, delete, and query QuickBooks Deposits.", "other:supportgetdeleted", "true", "other:entityname", "Deposit", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate,LinkedTxnAggregate", "other:childtables", "DepositLineItems,DepositLinkedTransactions", "other:childlinekeys", "Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> employees = catalog;
            employees.Add(new string[] { "TABLE", "title", "Employees", "description", "Create, update, delete, and query QuickBooks Employees.", "other:supportgetdeleted", "true", "other:entityname", "Employee", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> entitlements = catalog;
            // Sets other:supportsQuery to "false" and has no includecolumns key. Thresholds below
            // is the only other entry with both traits.
            entitlements.Add(new string[] { "VIEW", "title", "Entitlements", "description", "Retrieves QuickBooks Entitlements.", "other:CountSupportedServerside", "False", "other:entityname", "Entitlement", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:supportsQuery", "false" });
            System.Collections.Generic.List<string[]> estimateLineItems = catalog;
            // An estimate line child that also has its own child, EstimateLinkedTransactions,
            // keyed by LinkedTxn_TxnId. This is the same two-way line and linked-transaction
            // pattern as the Bill entries.
            estimateLineItems.Add(new string[] { "TABLE", "title", "EstimateLineItemsInternal", "description", "Create, update, delete, and query QuickBooks Estimate Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Estimate", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:aggregatecolumns", "LinkedTxnAggregate", "other:childtables", "EstimateLinkedTransactions", "other:childlinekeys", "LinkedTxn_TxnId", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> estimateLinkedTransactions = catalog;
            // Names EstimateLineItems as its child with key Line_Id, closing the loop with the
            // line-item entry above.
            estimateLinkedTransactions.Add(new string[] { "TABLE", "title", "EstimateLinkedTransactionsInternal", "description", "Create, update, delete, and query QuickBooks Estimate Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Estimate", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "LinkedTxn_TxnId", "other:collectionidname", "LinkedTxnId", "other:pushonaggregate", "LinkedTxn", "other:aggregatecolumns", "LineAggregate", "other:childtables", "EstimateLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> estimates = catalog;
            // The parent pairs EstimateLineItems with Line_Id and EstimateLinkedTransactions with
            // LinkedTxn_TxnId. Bills and Invoices use LinkedTxn_Id for the second key at this
            // spot.
            estimates.Add(new string[] { "TABLE", "title", "EstimatesInternal", "description", "Create, update, delete, and query QuickBooks Estimates.", "other:supportgetdeleted", "true", "other:entityname", "Estimate", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate,LinkedTxnAggregate", "other:childtables", "EstimateLineItems,EstimateLinkedTransactions", "other:childlinekeys", "Line_Id,LinkedTxn_TxnId", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> exchangeRates = catalog;
            // ExchangeRates has supportgetdeleted "true" but no includecolumns key.
            exchangeRates.Add(new string[] { "VIEW", "title", "ExchangeRates", "description", "Retrieves QuickBooks exchange rates.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "ExchangeRate", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "" });
            System.Collections.Generic.List<string[]> getDeletedAsView = catalog;
            // The only entry with neither other:entityname nor other:reporttype. Its description
            // says it serves deleted records of a given entity. Which entity that is gets decided
            // outside this array.
            getDeletedAsView.Add(new string[] { "VIEW", "title", "GetDeletedAsView", "description", "Retrieve deleted records of a given entity like Customer, Invoice, BillPayment etc.", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> invoiceLineItems = catalog;
            // An invoice line child with the same two-way shape as the Bill and Estimate line
            // entries. It has its own child, InvoiceLinkedTransactions, keyed by LinkedTxn_TxnId.
            invoiceLineItems.Add(new string[] { "TABLE", "title", "InvoiceLineItemsInternal", "description", "Create, update, delete, and query QuickBooks Invoice Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Invoice", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:aggregatecolumns", "LinkedTxnAggregate", "other:childtables", "InvoiceLinkedTransactions", "other:childlinekeys", "LinkedTxn_TxnId", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> invoiceLinkedTransactions = catalog;
            // The linked-transaction child of Invoice. It uses linekey LinkedTxn_TxnId,
            // collectionidname LinkedTxnId and pushonaggregate LinkedTxn.
            invoiceLinkedTransactions.Add(new string[] { "TABLE", "title", "InvoiceLinkedTransactionsInternal", "description", "Create, update, delete, and query QuickBooks Invoice Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Invoice", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "LinkedTxn_TxnId", "other:collectionidname", "LinkedTxnId", "other:pushonaggregate", "LinkedTxn", "other:aggregatecolumns", "LineAggregate", "other:childtables", "InvoiceLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> invoices = catalog;
            // The parent's comma lists pair InvoiceLineItems with Line_Id and
            // InvoiceLinkedTransactions with LinkedTxn_Id, in that order.
            invoices.Add(new string[] { "TABLE", "title", "InvoicesInternal", "description", "Create, update, delete, and query QuickBooks Invoices.", "other:supportgetdeleted", "true", "other:entityname", "Invoice", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate,LinkedTxnAggregate", "other:childtables", "InvoiceLineItems,InvoiceLinkedTransactions", "other:childlinekeys", "Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> items = catalog;
            // One of three entries with other:minorversion, alongside JournalCodeInternal and
            // Preferences. Its value is stored as the string "41", not as a number.
            items.Add(new string[] { "TABLE", "title", "Items", "description", "Create, update, delete, and query QuickBooks Items.", "other:supportgetdeleted", "true", "other:entityname", "Item", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:minorversion", "41", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> journalCode = catalog;
            // JournalCodeInternal has no supportgetdeleted and no aggregatecolumns key. Its
            // minorversion value is the string "3".
            journalCode.Add(new string[] { "TABLE", "title", "JournalCodeInternal", "description", "Create, update, delete, and query QuickBooks Journal Codes.", "other:entityname", "JournalCode", "other:objecttype", "IPPEntity", "other:minorversion", "3", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> journalEntries = catalog;
            // Parent of JournalEntryLineItems through Line_Id, with a single LineAggregate.
            journalEntries.Add(new string[] { "TABLE", "title", "JournalEntries", "description", "Create, update, delete, and query QuickBooks Journal Entries.", "other:supportgetdeleted", "true", "other:entityname", "JournalEntry", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "JournalEntryLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> journalEntryLineItems = catalog;
            journalEntryLineItems.Add(new string[] { "TABLE", "title", "JournalEntryLineItems", "description", "Create, update, delete, and query QuickBooks Journal Entry Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "JournalEntry", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> paymentLineItems = catalog;
            // Payment lines use the three-part linekey Line_LinkedTxn_TxnId, as bill payment lines
            // do. However, the Payments entry below lists Line_Id in its childlinekeys.
            paymentLineItems.Add(new string[] { "TABLE", "title", "PaymentLineItems", "description", "Create, update, delete, and query QuickBooks Payment Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Payment", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_LinkedTxn_TxnId", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> paymentMethods = catalog;
            paymentMethods.Add(new string[] { "TABLE", "title", "PaymentMethods", "description", "Create, update, delete, and query QuickBooks Payment Methods.", "other:supportgetdeleted", "true", "other:entityname", "PaymentMethod", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> payments = catalog;
            payments.Add(new string[] { "TABLE", "title", "Payments", "description", "Create, update, delete, and query QuickBooks Payments.", "other:supportgetdeleted", "true", "other:entityname", "Payment", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "PaymentLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> preferences = catalog;
            // Carries other:availableonline "false", one of three entries with that key. The
            // others are PurchaseLineItems and RecurringPurchaseTransactionsLineItems.
            preferences.Add(new string[] { "VIEW", "title", "Preferences", "description", "Query QuickBooks Preferences. The Preferences table contains settings for company-wide preferences, which affect all users.", "other:entityname", "Preferences", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:availableonline", "false", "other:minorversion", "21", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> purchaseLineItems = catalog;
            // A Purchase line child marked with availableonline "false". Its parent, Purchases,
            // does not carry that key.
            purchaseLineItems.Add(new string[] { "TABLE", "title", "PurchaseLineItems", "description", "Create, update, delete, and query QuickBooks Purchase Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "Purchase", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:availableonline", "false", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> purchaseOrderLineItems = catalog;
            // A non-internal line child of PurchaseOrder. It still names the internal-titled
            // linked-transaction entry below as its child, through the childtables value
            // PurchaseOrderLinkedTransactions.
            purchaseOrderLineItems.Add(new string[] { "TABLE", "title", "PurchaseOrderLineItems", "description", "Create, update, delete, and query QuickBooks Purchase Order Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "PurchaseOrder", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:aggregatecolumns", "LinkedTxnAggregate", "other:childtables", "PurchaseOrderLinkedTransactions", "other:childlinekeys", "LinkedTxn_TxnId", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> purchaseOrderLinkedTransactions = catalog;
            purchaseOrderLinkedTransactions.Add(new string[] { "TABLE", "title", "PurchaseOrderLinkedTransactionsInternal", "description", "Create, update, delete, and query QuickBooks Invoice Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "PurchaseOrder", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "LinkedTxn_TxnId", "other:collectionidname", "LinkedTxnId", "other:pushonaggregate", "LinkedTxn", "other:aggregatecolumns", "LineAggregate", "other:childtables", "PurchaseOrderLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> purchaseOrders = catalog;
            // The parent pairs PurchaseOrderLineItems with Line_Id and
            // PurchaseOrderLinkedTransactions with LinkedTxn_Id.
            purchaseOrders.Add(new string[] { "TABLE", "title", "PurchaseOrdersInternal", "description", "Create, update, delete, and query QuickBooks Purchase Orders.", "other:supportgetdeleted", "true", "other:entityname", "PurchaseOrder", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate,LinkedTxnAggregate", "other:childtables", "PurchaseOrderLineItems,PurchaseOrderLinkedTransactions", "other:childlinekeys", "Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> purchases = catalog;
            purchases.Add(new string[] { "TABLE", "title", "Purchases", "description", "Create, update, delete, and query QuickBooks Purchases.", "other:supportgetdeleted", "true", "other:entityname", "Purchase", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "PurchaseLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringBills = catalog;
            // The recurring entries all set entityname to RecurringTransaction, so that key alone
            // does not tell them apart. Their titles and their prefixed aggregate and key names
            // do. This one is a VIEW with no aggregate or child keys.
            recurringBills.Add(new string[] { "VIEW", "title", "RecurringBillTransactions", "description", "Query QuickBooks Recurring Transaction for Bills.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringCreditMemos = catalog;
            // Recurring parents prefix their names with the wrapped transaction type. Examples are
            // CreditMemo_LineAggregate and CreditMemo_Line_Id, set against plain LineAggregate and
            // Line_Id on CreditMemosInternal.
            recurringCreditMemos.Add(new string[] { "TABLE", "title", "RecurringCreditMemoTransactions", "description", "Create and query QuickBooks Recurring Transactions for Credit Memos.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "CreditMemo_LineAggregate", "other:childtables", "RecurringCreditMemoTransactionsLineItems", "other:childlinekeys", "CreditMemo_Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringCreditMemoLineItems = catalog;
            // For recurring line items, pushonaggregate is a slash path such as CreditMemo/Line
            // rather than the bare Line used by the non-recurring children. The linekey is also
            // prefixed, here CreditMemo_LineId.
            recurringCreditMemoLineItems.Add(new string[] { "TABLE", "title", "RecurringCreditMemoTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transactions for Credit Memo Line Items.", "other:CountSupportedServerside", "False", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "CreditMemo_LineId", "other:pushonaggregate", "CreditMemo/Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringDeposits = catalog;
            // Mixes a prefixed first pair, Deposit_LineAggregate with Deposit_Line_Id, with
            // unprefixed LinkedTxnAggregate and LinkedTxn_Id. The second child it names is
            // DepositLinkedTransactions, the same name the Deposits entry uses.
            recurringDeposits.Add(new string[] { "TABLE", "title", "RecurringDepositTransactions", "description", "Create and query QuickBooks Deposits.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "Deposit_LineAggregate,LinkedTxnAggregate", "other:childtables", "RecurringDepositTransactionsLineItems,DepositLinkedTransactions", "other:childlinekeys", "Deposit_Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringDepositLineItems = catalog;
            // Uses pushonaggregate Deposit/Line with linekey Deposit_LineId.
            recurringDepositLineItems.Add(new string[] { "TABLE", "title", "RecurringDepositTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transactions for Deposit Line Items.", "other:CountSupportedServerside", "False", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Deposit_LineId", "other:pushonaggregate", "Deposit/Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringEstimates = catalog;
            // Pairs RecurringEstimateTransactionsLineItems with Estimate_LineId and
            // EstimateLinkedTransactions with LinkedTxnId, both prefixed on the aggregate side.
            recurringEstimates.Add(new string[] { "TABLE", "title", "RecurringEstimateTransactionsInternal", "description", "Create and query QuickBooks Recurring Transaction for Estimates.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "Estimate_LineAggregate,Estimate_LinkedTxnAggregate", "other:childtables", "RecurringEstimateTransactionsLineItems,EstimateLinkedTransactions", "other:childlinekeys", "Estimate_LineId,LinkedTxnId", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringEstimateLineItems = catalog;
            // Has no other:CountSupportedServerside key, unlike most line-item children. It is
            // also one of the internal-titled entries.
            recurringEstimateLineItems.Add(new string[] { "TABLE", "title", "RecurringEstimateTransactionsLineItemsInternal", "description", "Create and query QuickBooks Recurring Transaction Line Items for Estimate.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Estimate_LineId", "other:pushonaggregate", "Estimate/Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringInvoices = catalog;
            // Pairs RecurringInvoiceTransactionsLineItems with Invoice_Line_Id and
            // InvoiceLinkedTransactions with LinkedTxn_Id.
            recurringInvoices.Add(new string[] { "TABLE", "title", "RecurringInvoiceTransactionsInternal", "description", "Create and query QuickBooks Recurring Transaction for Invoice.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "Invoice_LineAggregate,Invoice_LinkedTxnAggregate", "other:childtables", "RecurringInvoiceTransactionsLineItems,InvoiceLinkedTransactions", "other:childlinekeys", "Invoice_Line_Id,LinkedTxn_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringInvoiceLineItems = catalog;
            // The linekey Invoice_Line_Id here is the same string as the first childlinekeys value
            // in the parent above.
            recurringInvoiceLineItems.Add(new string[] { "TABLE", "title", "RecurringInvoiceTransactionsLineItemsInternal", "description", "Create and query QuickBooks Recurring Transaction Line Items for Invoice.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Invoice_Line_Id", "other:pushonaggregate", "Invoice/Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringJournalEntries = catalog;
            // Single-child recurring parent. It pairs JournalEntry_LineAggregate with
            // RecurringJournalEntryTransactionsLineItems and JournalEntry_Line_Id.
            recurringJournalEntries.Add(new string[] { "TABLE", "title", "RecurringJournalEntryTransactions", "description", "Create and query QuickBooks Recurring Transaction for Journal Entry.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "JournalEntry_LineAggregate", "other:childtables", "RecurringJournalEntryTransactionsLineItems", "other:childlinekeys", "JournalEntry_Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringJournalEntryLineItems = catalog;
            // The linekey JournalEntry_Line_Id matches the parent's childlinekeys string exactly.
            // Unlike most recurring children, this entry also carries supportgetdeleted "true".
            recurringJournalEntryLineItems.Add(new string[] { "TABLE", "title", "RecurringJournalEntryTransactionsLineItems", "description", "Create and query the QuickBooks RecurringTransactions Journal Entry Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "JournalEntry_Line_Id", "other:pushonaggregate", "JournalEntry/Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringPurchases = catalog;
            recurringPurchases.Add(new string[] { "TABLE", "title", "RecurringPurchaseTransactions", "description", "Create and query QuickBooks Recurring Transaction for Purchases.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "Purchase_LineAggregate", "other:childtables", "RecurringPurchaseTransactionsLineItems", "other:childlinekeys", "Purchase_Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringPurchaseLineItems = catalog;
            // Uses pushonaggregate Purchase/Line and, like PurchaseLineItems, sets availableonline
            // to "false".
            recurringPurchaseLineItems.Add(new string[] { "TABLE", "title", "RecurringPurchaseTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transaction for Purchase Line Items.", "other:CountSupportedServerside", "False", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Purchase_LineId", "other:pushonaggregate", "Purchase/Line", "other:availableonline", "false", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringRefundReceipts = catalog;
            // A recurring parent that carries supportgetdeleted "true" and isinternal "true" even
            // though its title has no Internal suffix.
            recurringRefundReceipts.Add(new string[] { "TABLE", "title", "RecurringRefundReceiptTransactions", "description", "Create and query QuickBooks Recurring Transaction for RefundReceipts.", "other:supportgetdeleted", "true", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "RefundReceipt_LineAggregate", "other:childtables", "RecurringRefundReceiptTransactionsLineItems", "other:childlinekeys", "RefundReceipt_Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringRefundReceiptLineItems = catalog;
            recurringRefundReceiptLineItems.Add(new string[] { "TABLE", "title", "RecurringRefundReceiptTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transactions for RefundReceiptLineItems.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "RefundReceipt_LineId", "other:pushonaggregate", "RefundReceipt/Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringSalesReceipts = catalog;
            // Carries the same supportgetdeleted and isinternal flags as the refund receipt
            // parent. Its childlinekeys value holds two comma-separated keys, SalesReceipt_Line_Id
            // and TaxLine_Id.
            recurringSalesReceipts.Add(new string[] { "TABLE", "title", "RecurringSalesReceiptTransactions", "description", "Create and query QuickBooks Recurring Transaction for Sales Receipt.", "other:supportgetdeleted", "true", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "SalesReceipt_LineAggregate", "other:childtables", "RecurringSalesReceiptTransactionsLineItems", "other:childlinekeys", "SalesReceipt_Line_Id,TaxLine_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringSalesReceiptLineItems = catalog;
            recurringSalesReceiptLineItems.Add(new string[] { "TABLE", "title", "RecurringSalesReceiptTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transaction for Sales Receipt Line Items.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "SalesReceipt_LineId", "other:pushonaggregate", "SalesReceipt/Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> recurringTransfers = catalog;
            // childtables, childlinekeys and aggregatecolumns are all present but set to empty
            // strings. That is a different array from one where the keys are left out, as in
            // RecurringBillTransactions.
            recurringTransfers.Add(new string[] { "TABLE", "title", "RecurringTransferTransactions", "description", "Create and query QuickBooks Recurring Transactions for Transfers", "other:supportgetdeleted", "true", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:childtables", "", "other:childlinekeys", "", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringVendorCredits = catalog;
            recurringVendorCredits.Add(new string[] { "TABLE", "title", "RecurringVendorCreditTransactions", "description", "Create and query QuickBooks Recurring Transactions for Vendor Credits.", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "VendorCredit_LineAggregate", "other:childtables", "RecurringVendorCreditTransactionsLineItems", "other:childlinekeys", "VendorCredit_Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> recurringVendorCreditLineItems = catalog;
            recurringVendorCreditLineItems.Add(new string[] { "TABLE", "title", "RecurringVendorCreditTransactionsLineItems", "description", "Create and query QuickBooks Recurring Transactions for Vendor Credit Line Items.", "other:CountSupportedServerside", "False", "other:entityname", "RecurringTransaction", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "VendorCredit_LineId", "other:pushonaggregate", "VendorCredit/Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> refundReceiptLineItems = catalog;
            // Refund receipt lines follow the plain child shape: linekey Line_Id, pushonaggregate
            // Line and parenttype IPPTransaction.
            refundReceiptLineItems.Add(new string[] { "TABLE", "title", "RefundReceiptLineItemsInternal", "description", "Create, update, delete, and query QuickBooks RefundReceiptLineItems.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "RefundReceipt", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> refundReceipts = catalog;
            refundReceipts.Add(new string[] { "TABLE", "title", "RefundReceiptsInternal", "description", "Create, update, delete, and query QuickBooks RefundReceipts.", "other:supportgetdeleted", "true", "other:entityname", "RefundReceipt", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "RefundReceiptLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> salesReceiptLineItems = catalog;
            salesReceiptLineItems.Add(new string[] { "TABLE", "title", "SalesReceiptLineItemsInternal", "description", "Create, update, delete, and query QuickBooks Sales Receipt Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "SalesReceipt", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> salesReceipts = catalog;
            // Like its recurring counterpart, childlinekeys lists Line_Id and TaxLine_Id, while
            // childtables names one table.
            salesReceipts.Add(new string[] { "TABLE", "title", "SalesReceiptsInternal", "description", "Create, update, delete, and query QuickBooks Sales Receipts.", "other:supportgetdeleted", "true", "other:entityname", "SalesReceipt", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "SalesReceiptLineItems", "other:childlinekeys", "Line_Id,TaxLine_Id", "other:includecolumns", "[_query.SelectColumns]", "other:isinternal", "true" });
            System.Collections.Generic.List<string[]> taxAgency = catalog;
            // TaxAgency, TaxCodes and TaxRates share one shape. Each has no supportgetdeleted key,
            // objecttype IPPEntity and an empty aggregatecolumns.
            taxAgency.Add(new string[] { "TABLE", "title", "TaxAgency", "description", "Create and Query QuickBooks Tax Agency.", "other:entityname", "TaxAgency", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> taxCodes = catalog;
            taxCodes.Add(new string[] { "TABLE", "title", "TaxCodes", "description", "Create and query QuickBooks Sales Tax Codes.", "other:entityname", "TaxCode", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> taxRates = catalog;
            taxRates.Add(new string[] { "TABLE", "title", "TaxRates", "description", "Create and query QuickBooks Tax Rates.", "other:entityname", "TaxRate", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> terms = catalog;
            terms.Add(new string[] { "TABLE", "title", "Terms", "description", "Create, update, delete, and query QuickBooks Terms.", "other:supportgetdeleted", "true", "other:entityname", "Term", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> thresholds = catalog;
            // Thresholds has the same no-query shape as Entitlements: supportsQuery "false",
            // CountSupportedServerside "False" and no includecolumns.
            thresholds.Add(new string[] { "VIEW", "title", "Thresholds", "description", "Retrieves QuickBooks Thresholds.", "other:CountSupportedServerside", "False", "other:entityname", "Threshold", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:supportsQuery", "false" });
            System.Collections.Generic.List<string[]> timeActivities = catalog;
            // A transaction-typed entry, objecttype IPPTransaction, with an empty aggregatecolumns
            // and no childtables or supportgetdeleted keys.
            timeActivities.Add(new string[] { "TABLE", "title", "TimeActivities", "description", "Create, update, delete, and query QuickBooks Time Activities.", "other:entityname", "TimeActivity", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> transfers = catalog;
            // Same empty child and aggregate keys as RecurringTransferTransactions, so neither
            // transfer entry has child tables.
            transfers.Add(new string[] { "TABLE", "title", "Transfers", "description", "Create, update, delete, and query QuickBooks Transfers", "other:supportgetdeleted", "true", "other:entityname", "Transfer", "other:objecttype", "IPPTransaction", "other:childtables", "", "other:childlinekeys", "", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> vendorCreditLineItems = catalog;
            // A plain line child of VendorCredit. The VendorCredits parent that follows names it
            // with key Line_Id.
            vendorCreditLineItems.Add(new string[] { "TABLE", "title", "VendorCreditLineItems", "description", "Create, update, delete, and query QuickBooks Vendor Credit Line Items.", "other:CountSupportedServerside", "False", "other:supportgetdeleted", "true", "other:entityname", "VendorCredit", "other:objecttype", "IPPLineItem", "other:parenttype", "IPPTransaction", "other:linekey", "Line_Id", "other:pushonaggregate", "Line", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> vendorCredits = catalog;
            vendorCredits.Add(new string[] { "TABLE", "title", "VendorCredits", "description", "Create, update, delete, and query QuickBooks Vendor Credits.", "other:supportgetdeleted", "true", "other:entityname", "VendorCredit", "other:objecttype", "IPPTransaction", "other:aggregatecolumns", "LineAggregate", "other:childtables", "VendorCreditLineItems", "other:childlinekeys", "Line_Id", "other:includecolumns", "[_query.SelectColumns]" });
            System.Collections.Generic.List<string[]> vendors = catalog;
            // The last of the 80 Add calls. After this line the caller's list holds every entry in
            // the order added.
            vendors.Add(new string[] { "TABLE", "title", "Vendors", "description", "Create, update, delete, and query QuickBooks Vendors.", "other:supportgetdeleted", "true", "other:entityname", "Vendor", "other:objecttype", "IPPEntity", "other:aggregatecolumns", "", "other:includecolumns", "[_query.SelectColumns]" });
        }
    }
}
