/*
 * Keeps one item sales tax reference in a ListOrNameRefField. It exposes the reference's full name
 * and list id and a text form built by BuildText.
 */
namespace QuickBooksInterop {
/// <summary>
/// Wraps a single list reference. MemberwiseClone copies the reference field itself, so Clone
/// gives the copy its own itemRef.
/// </summary>
internal sealed partial class ItemSalesTax : System.ICloneable {
private ListOrNameRefField itemRef;
internal ItemSalesTax() {
itemRef = new ListOrNameRefField(null, "", "ItemSalesTax", "ItemSalesTaxRef", 0, 0, 2);
}
internal ItemSalesTax(string value) : this() {
itemRef.AddItem(value);
}
public object Clone() {
ItemSalesTax copy = (ItemSalesTax)this.MemberwiseClone();
copy.itemRef = new ListOrNameRefField(null, "", "ItemSalesTax", "ItemSalesTaxRef", 0, 0, 2);
// The copy is loaded from a ListID and FullName snippet of this reference. The full name is
// entity-encoded so characters such as & or < survive being read as XML.
copy.itemRef.AddItem("<ListID>"+itemRef.GetListId()+"</ListID><FullName>"+XmlTextCodec.EncodeXmlEntities(itemRef.GetFullName())+"</FullName>");
return copy;
}
/// <summary>
/// SetItemSalesTaxRef writes the full name and SetItemSalesTaxName writes the list id. The getters
/// below read them back the same way.
/// </summary>
internal void SetItemSalesTaxRef(string value) {
itemRef.SetFullName(value);
}
internal void SetItemSalesTaxName(string value) {
itemRef.SetListId(value);
}
internal string GetItemSalesTaxRef() {
return itemRef.GetFullName();
}
internal string GetItemSalesTaxName() {
return itemRef.GetListId();
}
internal string GetItemSalesTaxFullName() {
return itemRef.BuildText();
}
}
}
