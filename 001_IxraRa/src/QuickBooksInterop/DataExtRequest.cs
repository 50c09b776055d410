/*
 * Builds and sends requests that add, change or remove a single DataExt value attached to a list
 * object or a transaction. Callers first store the field name, value, object kind, extension type
 * and object id through the setters. BuildFieldXml then turns them into the request body, and Add
 * or Modify wraps the body, sends it and parses the response.
 */
namespace QuickBooksInterop
{
	using System;
	internal sealed class DataExtRequest : XmlRequestBase2
	{
		internal string fieldName;
		internal string fieldValue;
		internal int objectType = 0;
		internal string dataExtType = "";
		internal string objectId = "";

		internal DataExtRequest(object owner) : base(owner)
		{
		}

		public void SetFieldName(string value)
		{
			fieldName = value;
		}

		public void IsVersionSupported(string value)
		{
			fieldValue = value;
		}

		public void SetObjectType(int value)
		{
			objectType = value;
		}

		public void SetDataExtType(string value)
		{
			dataExtType = value;
		}

		public void ImportXml(string value)
		{
			objectId = value;
		}

		internal override  string QueryPrefix()
		{
			return "";
		}

		internal override  string QuerySuffix()
		{
			return "";
		}

		internal override  string DeletePrefix()
		{
			return "<" + ElementName() + "DelRq><" + ElementName() + "Del>";
		}

		internal override  string DeleteSuffix()
		{
			return "</" + ElementName() + "Del></" + ElementName() + "DelRq>";
		}

		protected internal override  void ResetFields()
		{
		}

		internal override  string ElementName()
		{
			return "DataExt";
		}

		/// <summary>
		/// The body is built in a fixed order: OwnerID 0, the name, then the object reference
		/// chosen by objectType, then the value. An objectType of 1 gives a list reference, 2 gives
		/// a transaction reference, and any other value, including the default 0, gives neither. A
		/// dataExtType that starts with Item, such as ItemInventory, is written as Item.
		/// </summary>
		protected internal override  string BuildFieldXml(int mode)
		{
			string xml = "";
			xml += "<OwnerID>0</OwnerID>";
			if (string.IsNullOrEmpty(fieldName))
				throw new QbStatusException(999, "Field name cannot be empty.");
			xml = xml + "<DataExtName>" + XmlTextCodec.EncodeXmlEntities(fieldName) + "</DataExtName>";
			if (objectType == 1)
			{
				xml = xml + "<ListDataExtType>" + XmlTextCodec.EncodeXmlEntities(dataExtType.StartsWith("Item", StringComparison.Ordinal) ? "Item" : dataExtType) + "</ListDataExtType>";
				xml = xml + "<ListObjRef><ListID>" + XmlTextCodec.EncodeXmlEntities(objectId) + "</ListID></ListObjRef>";
			}
			else if (objectType == 2)
			{
				xml = xml + "<TxnDataExtType>" + XmlTextCodec.EncodeXmlEntities(dataExtType) + "</TxnDataExtType>";
				xml = xml + "<TxnID>" + XmlTextCodec.EncodeXmlEntities(objectId) + "</TxnID>";
			}
			// Mode 5 is the mode Modify passes together with the delete wrapper, so a delete
			// carries no DataExtValue.
			if (mode != 5)
				xml = xml + "<DataExtValue>" + XmlTextCodec.EncodeXmlEntities(fieldValue) + "</DataExtValue>";
			return xml;
		}

		public override  void Add()
		{
			string request = WrapRequest(0, IsQbpos(), ParseConnectionString());
			string response = SendRequest(request);
			ParseReturnedObject(response, 0);
		}

		public override  void Modify()
		{
			string request = "";
			// A null or empty value turns the modify into a delete. The body is wrapped in
			// <DataExtDelRq><DataExtDel> and closed in reverse order. The response is parsed with
			// mode 1 in either case.
			if (string.IsNullOrEmpty(fieldValue))
				request = WrapRequest(5, DeletePrefix(), DeleteSuffix());
			else
				request = WrapRequest(1, ModOpen(), ModClose());
			string response = SendRequest(request);
			ParseReturnedObject(response, 1);
		}
	}
}
