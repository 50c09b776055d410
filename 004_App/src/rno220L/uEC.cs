/*
 * Builds the column list for one table from two sources: an internal .rsd schema chosen by table
 * name, and a one-row query whose custom-field values become extra columns. sj copies the table's
 * extra info into b, then i() adds schema columns to Y, then the query adds custom-field columns
 * to Y, and r() writes every column in Y. Because Y is shared, schema columns are always written
 * before custom fields. i() swallows any exception and keeps the columns it added before the
 * failure, while the custom-field query swallows only EL.
 */
using System;
using EvdeFen.Sql;
using EvdeFen.Sql.Exceptions;
#pragma warning disable

namespace rno220L {
  using EvdeFen.Core;
  using System.Linq;

  internal class uEC : uuZ, gj {
    protected internal YaZ<uFO> Y = new YaZ<uFO>();
    /// <summary>
    /// Set by sj from the context's tableName value; i() uses it for the L() lookup, and each uFO
    /// built here is constructed with it.
    /// </summary>
    private string tableName;



    public string Ol() {
      string text = null;
      return text;
    }

    public virtual void sj(CwN context) {
      P(context);

      tableName = context.Bh("tableName");
      cng = BP.M(context, tableName, true);

      // copy the table's extra info
      for (int i = 0; i < (cng.ListExtraInfoNames().Length); i++) {
        // Each extra-info name of cng is stored in b under the key hi.Az gives for it with
        // "other:", holding GetExtraInfo's value, before b.Al("entityname") is read below.
        b.gn(hi.Az(cng.ListExtraInfoNames()[i], "other:", ""), cng.GetExtraInfo(cng.ListExtraInfoNames()[i]));
      }

      // query schema rsd
      i();

      // query customfields
      string entityName = b.Al("entityname");
      // The custom-field probe runs only when cnh is set; it uses the query, requesttype, xpath
      // and pushonaggregate values set in b just below.
      if (cnh) {
        // When hi.MH(entityName, "RecurringTransaction") holds, the query adds a type filter that
        // hi.Az builds from the custom-field XPath and the RecurringTransaction path prefix; every
        // form asks for one result only.
        if (hi.MH(entityName, "RecurringTransaction"))
          b.gn("query", "SELECT * FROM " + entityName + " where type='" + hi.Az(cng.GetExtraInfo("other:customfieldxpath"), "/IntuitResponse/QueryResponse/RecurringTransaction/", "") + "' STARTPOSITION 1 MAXRESULTS 1");
        else
          b.gn("query", "SELECT * FROM " + entityName + " STARTPOSITION 1 MAXRESULTS 1");

        b.gn("requesttype", "GET");
        b.gn("xpath", cng.GetExtraInfo("other:customfieldxpath"));
        b.gn("pushonaggregate", "");

        try {
          // Only rows[0] is read, so a null or empty result adds no custom fields.
          CRg[] rows = context.jz(new uSN(), b);
          if (rows != null && rows.Length > 0) {
            // customfield xpath format  - customfield_*name
            string[] keys = rows[0].AW("customfield_*name");
            foreach (string key in keys) {
              string value = rows[0].Al(key);
              if (!hi.tz(value)) {
                // The column is named by the value and gets the fields that i(row, fO) fills from
                // info:datatype, info:description, info:columnsize and info:isreadonly, set to
                // String, "Custom Field " plus the name, 2000 and true; a value Region gives the
                // description "Custom Field Region", which r() checks.
                uFO fO = new uFO(value, tableName, c.GetSchemaName(), c.GetCatalogName());
                fO.O = "String";
                fO.q = "Custom Field " + value;
                fO.cjz = 2000;
                fO.T = true;
                Y.Add(fO);
              }
            }
          }
        }
        catch (EL) {
        }
      }

      r();
    }

    /// <summary>
    /// Looks the table up in L() through hi.tR; if the text found fails the hi.tz check, nothing is
    /// parsed and Y gets no schema columns.
    /// </summary>
    public virtual void i() {
      CBu cemetery = L();
      string text = (string)cemetery.o(hi.tR(tableName));
      if (!hi.tz(text)) {
        try {
          Vg vg = new Vg(c, null);
          YaZ<CRg> rows = vg.S(vg.k(text));
          foreach (CRg row in rows) {
            string text2 = row.Al("info:type");
            // Only rows whose info:type passes CBK.N against data or input become columns; a null
            // info:type is skipped.
            if (text2 != null && (CBK.N(text2, "data") || CBK.N(text2, "input"))) {
              uFO fO = new uFO(row.Al("info:name"), tableName, c.GetSchemaName(), c.GetCatalogName());
              i(row, fO);
              Y.Add(fO);
            }
          }
        }
        catch (Exception) {
        }
      }
    }

    /// <summary>
    /// Fills ofc from one schema row and returns the same instance; the -1 passed with
    /// info:columnsize is the value r() tests before writing ColumnSize.
    /// </summary>
    public virtual uFO i(CRg row, uFO ofc) {
      ofc.cjs = hi.ML(row.Al("info:iskey"), false);

      ofc.O = hi.Mj(row.Al("info:datatype"), "string");
      ofc.q = hi.Mj(row.Al("info:description"), "");

      //other props
      ofc.cjv = hi.ML(row.Al("info:filterable"), false);
      ofc.w = hi.Mj(row.Al("other:internalname"), "");
      ofc.cjw = hi.Mj(row.Al("other:filtername"), "");
      ofc.cjx = hi.Mj(row.Al("other:aggregate"), "");

      //other props
      ofc.cjz = hi.MG(row.Al("info:columnsize"), -1);
      ofc.T = hi.ML(row.Al("info:isreadonly"), false);
      ofc.y = hi.ML(row.Al("info:required"), false);
      ofc.j = hi.Mj(row.Al("info:references"), "");
      ofc.l = hi.Mj(row.Al("info:values"), "");

      ofc.c = hi.MH(row.Al("info:type"), "input");

      string[] arrayOfValue = row.AW("other:*");
      foreach (string key in arrayOfValue) {
        ofc.S(key, row.Al(key));
      }

      return ofc;
    }

    /// <summary>
    /// Maps table names, all in lowercase, to internal .rsd schema names. A table with no entry
    /// here gets no schema columns, so a new table needs a key in the same lowercase form.
    /// </summary>
    public virtual CBu L() {
      CBu cemetery = new CBu();

      cemetery.b("companycurrency", "CompanyCurrencyInternal.rsd");
      cemetery.b("creditmemolineitems", "CreditMemoLineItemsInternal.rsd");
      cemetery.b("creditmemos", "CreditMemosInternal.rsd");
      cemetery.b("estimatelineitems", "EstimateLineItemsInternal.rsd");
      cemetery.b("estimatelinkedtransactions", "EstimateLinkedTransactionsInternal.rsd");
      cemetery.b("estimates", "EstimatesInternal.rsd");
      cemetery.b("invoicelineitems", "InvoiceLineItemsInternal.rsd");
      cemetery.b("invoicelinkedtransactions", "InvoiceLinkedTransactionsInternal.rsd");
      cemetery.b("invoices", "InvoicesInternal.rsd");
      cemetery.b("journalcode", "JournalCodeInternal.rsd");
      cemetery.b("purchaseorderlinkedtransactions", "PurchaseOrderLinkedTransactionsInternal.rsd");
      cemetery.b("purchaseorders", "PurchaseOrdersInternal.rsd");
      cemetery.b("recurringinvoicetransactions", "RecurringInvoiceTransactionsInternal.rsd");
      cemetery.b("recurringinvoicetransactionslineitems", "RecurringInvoiceTransactionsLineItemsInternal.rsd");
      cemetery.b("recurringestimatetransactions", "RecurringEstimateTransactionsInternal.rsd");
      cemetery.b("recurringestimatetransactionslineitems", "RecurringEstimateTransactionsLineItemsInternal.rsd");

      cemetery.b("refundreceiptlineitems", "RefundReceiptLineItemsInternal.rsd");
      cemetery.b("refundreceipts", "RefundReceiptsInternal.rsd");

      cemetery.b("salesreceiptlineitems", "SalesReceiptLineItemsInternal.rsd");
      cemetery.b("salesreceipts", "SalesReceiptsInternal.rsd");
      cemetery.b("recurringsalesreceipttransactions", "RecurringSalesReceiptTransactionsInternal.rsd");
      cemetery.b("recurringsalesreceipttransactionslineitems", "RecurringSalesReceiptTransactionsLineItemsInternal.rsd");

      cemetery.b("recurringcreditmemotransactions", "RecurringCreditMemoTransactionsInternal.rsd");
      cemetery.b("recurringcreditmemotransactionslineitems", "RecurringCreditMemoTransactionsLineItemsInternal.rsd");

      cemetery.b("recurringrefundreceipttransactions", "RecurringRefundReceiptTransactionsInternal.rsd");
      cemetery.b("recurringrefundreceipttransactionslineitems", "RecurringRefundReceiptTransactionsLineItemsInternal.rsd");

      return cemetery;
    }

    /// <summary>
    /// Writes one entry per column in Y's order, ending each with k.AO(); flags and sizes are
    /// turned into text with string.Concat.
    /// </summary>
    public virtual void r() {
      foreach (uFO fO in Y) {
        k.jm("TableName", fO.i());
        k.jm("BaseSchemaName", fO.b());
        k.jm("BaseCatalogName", fO.H());
        k.jm("IsKey", string.Concat(fO.x()));
        k.jm("IsReadOnly", string.Concat(fO.S()));
        k.jm("IsRequired", string.Concat(fO.v()));
        k.jm("IsHidden", string.Concat(fO.UR()));
        k.jm("ColumnName", fO.e());
        k.jm("DataTypeName", fO.o());
        k.jm("IsPseudoColumn", string.Concat(fO.Q()));

        k.jm("other:internalname", fO.N());
        k.jm("other:filterable", string.Concat(fO.d()));
        k.jm("other:filtername", fO.M());
        k.jm("other:aggregate", fO.f());

        k.jm("Description", fO.G());
        k.jm("Values", fO.U());
        k.jm("References", fO.J());
        if (fO.k() > (-1)) {
          k.jm("ColumnSize", string.Concat(fO.k()));
        }
        // Columns whose description passes hi.AW with "Custom Field", as the ones sj builds do,
        // also write their data type as other:datasourcedatatype.
        if (hi.AW(fO.G(), "Custom Field", true)) {
          k.jm("other:datasourcedatatype", fO.o());
        }

        // The pairs from fO.US() are written after the fixed keys, one for each key its enumerator
        // yields.
        var enumerator = fO.US().L();
        while (enumerator.Az()) {
          string key = (string)enumerator.AK();
          k.jm(key, (string)fO.US().o(key));
        }

        k.AO();
      }
    }
  }
}
