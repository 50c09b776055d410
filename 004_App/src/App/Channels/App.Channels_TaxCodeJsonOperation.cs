/*
 * Creates a QuickBooks Online tax code through the tax service and returns the response as rows.
 * Execute copies the input into Parameters. ProcessResponse calls SendRequest, which POSTs the
 * JSON from BuildBody to the taxservice/taxcode endpoint, and a RowWriter pushes the parsed /json/
 * result into the context. BuildBody turns each property name, with the propertyvalue at the same
 * index, into a JSON field placed by the table schema.
 */
using CData.Sql;

namespace App.Channels {
  // creates a tax code through the tax service
  internal class TaxCodeJsonOperation : XmlRequestBuilder, IExecutable {

    public void Execute(OperationContext context) {
      this.Context = context;
      this.Parameters = context.CreateRecord();
      ValueHelper.CopyValues(context.GetInput(), this.Parameters, false);
      XmlRequestBuilder.ResponseCapture capture = new XmlRequestBuilder.ResponseCapture(Context, this.Parameters);
      try {
        ProcessResponse(capture);
      } finally {
        capture.Complete();
      }
    }

    private void ProcessResponse(XmlRequestBuilder.ResponseCapture capture) {
      string response = SendRequest(capture);

      RowWriter writer = new RowWriter(Context);
      writer.SetPushToContext(true);
      writer.Read(response, "/json/");
      writer.Finish();
    }

    private string SendRequest(XmlRequestBuilder.ResponseCapture capture) {
      Configure(true);

      AttributeTable query = new AttributeTable();

      // endpoint
      string baseUrl = ValueHelper.IsNullOrEmpty(this.Parameters.Get("CustomBaseURL")) ? "https://quickbooks.api.intuit.com" : this.Parameters.Get("CustomBaseURL");
      bool production;
      // The request goes to production unless usesandbox is given and reads as true. A sandbox
      // value replaces any CustomBaseURL.
      production = ValueHelper.IsNullOrEmpty(this.Parameters.Get("usesandbox")) || !ValueHelper.ToBool(this.Parameters.Get("usesandbox"), false);
      if (!production) {
        baseUrl = "https://sandbox-quickbooks.api.intuit.com";
      }
      capture.Stream.SetContentType("application/json");

      // build url
      string url;
      url = baseUrl + "/v3/company/" + ValueHelper.UrlEncode(this.Parameters.Get("realmid")) + "/taxservice/taxcode";
      query.Put("minorversion", ValueHelper.Coalesce(this.Parameters.Get("minorversion"), "8"));
      string result;
      // The token flag is passed as true here rather than taken from TokenRequired.
      result = ExecuteWithContentType(capture, "POST", url, query, this.Parameters.Get("qbedition"), BuildBody(), true, "application/json");

      return result;
    }

    private string BuildBody() {
      // Property names are read into an array. Their values stay in Parameters and are read by the
      // same index below.
      string[] properties = new string[Parameters.GetCount("property")];
      int index = 0;
      while (index < properties.Length) {
        properties[index] = Parameters.GetAt("property", index);
        index++;
      }


      // TaxRateDetails may not be combined with RateValue, TaxAgencyId, TaxApplicableOn or
      // TaxRateName; the combination is rejected with 400.
      if (ValueHelper.InArray(properties, "taxratedetails", true)) {
        if (ValueHelper.InArray(properties, "RateValue", true) || ValueHelper.InArray(properties, "TaxAgencyId", true) || ValueHelper.InArray(properties, "TaxApplicableOn", true) || ValueHelper.InArray(properties, "TaxRateName", true)) {
          throw new LoggingException("400", "Either TaxRateDetails or (RateValue, TaxAgencyId, TaxApplicableOn, TaxRateName) is required to perform this Operation.");
        }
      }

      // The schema is looked up under entityname plus "s", so TaxCode reads the TaxCodes table.
      TableSchema schema = AttributeFormatter.GetTableSchema(Context, this.Parameters.Get("entityname") + "s");

      JsonWriter writer = new JsonWriter();
      index = 0;
      while (index < properties.Length) {
        ColumnInfo column;
        column = schema.GetColumn(properties[index]);

        int valueType;
        // Aggregate columns are written with one fixed value type, and other columns with a type
        // derived from their data type.
        if (ValueHelper.ToBool(column.GetExtraInfo("other:aggregate"), false)) {
          valueType = ColumnTypes<ColumnType>.x;
        } else {
          valueType = AttributeFormatter.ToColumnType(column.GetDataType(), ColumnTypes<ColumnType>.ahp);
        }

        // Columns with a parent array are written into that array's first element. Parentarray
        // TaxRateDetails with insertname RateValue gives JSON/TaxRateDetails[0]/RateValue.
        if (!ValueHelper.IsNullOrEmpty(column.GetExtraInfo("other:parentarray"))) {
          writer.Write("JSON/" + column.GetExtraInfo("other:parentarray") + "[0]/" + column.GetExtraInfo("other:insertname"), this.Parameters.GetAt("propertyvalue", index), valueType);
        } else {
          writer.Write("JSON/" + column.GetExtraInfo("other:insertname"), this.Parameters.GetAt("propertyvalue", index), valueType);
        }

        index++;
      }

      string result;
      result = writer.ToString();

      return result;
    }

    public string GetBody() {
      string body = "";

      return body;
    }
  }
}
