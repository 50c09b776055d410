#pragma warning disable 1591

namespace QuickBooksInterop
{

using System;

/// <summary>
/// List of ship-to addresses with a flag that is passed on to every address
/// to control whether empty address fields are written.
/// </summary>
internal sealed class ShipToAddressList: RequestListBase
{
public void SetIncludeDeliveryMethod(bool value)
{
 // This value is copied into each address when it is created and again each time the list is
 // written, so a change applies to existing addresses too.
 omitEmptyFields = value;
}
/// <summary>
/// Passed on to each address when it is created or written.
/// </summary>
private bool omitEmptyFields = false;
/// <summary>
/// Creates a new <see cref="ShipToAddressList"/> object.
/// </summary>
internal ShipToAddressList(object owner, string name, string groupName, string retName, string groupRetName, int addMode, int modMode, int retMode): base(owner, name, groupName, retName, groupRetName, addMode, modMode, retMode)
{
 omitEmptyFields = false;
}

/// <summary>
/// Creates an address from the given text and adds it to the collection.
/// It is for internal use only.
/// </summary>
/// <param name="value">Value for the new address</param>
public override void CreateItem(string value)
{
 // The item list is created on first use, so an empty list costs nothing until an address arrives.
 if (Items == null) Items = new ItemList();
 AddressBlock address  = new AddressBlock(IsAssembly(), "", "ShipToAddress", "ShipToAddress", 1, 1, 2);
 address.SetIncludeEmptyFields(omitEmptyFields);
 address.SetContactName("12.0");
 address.SetFloatValue("12.0");
 // Addresses are created only from version 12.0 requests and responses.
 address.LoadFromXmlOptions(value, false);
 Items.Add(address);
}

/// <summary>
/// Do not call this function.
/// </summary>
internal override string BuildText()
{
 // With no items the list writes nothing, not an empty element.
 if (Items == null) return "";
 else {
  string text  = "";
  int k  = 0;
  while (k < Items.Count) {
   AddressBlock address  = (AddressBlock)Items[k];
   // The flag is pushed again here so addresses added by SetCount, which skips it, still follow
   // it.
   address.SetIncludeEmptyFields(omitEmptyFields);
   // Addresses with no content are skipped, so unused slots from SetCount add no empty elements.
   if (!address.HasItems()) {
    k++;
    continue;
   }
   text += address.BuildText();
   k++;
  }
  return text;
 }
}

/// <summary>
/// This function returns the number of elements in the collection
/// </summary>
public int Count()
{
 // This throws if no item has been added yet, because the list is created lazily.
 return Items.Count;
}

/// <summary>
/// This function sets the number of elements in the collection
/// </summary>
public void SetCount(int count)
{
 // Example: with 5 addresses, SetCount(3) truncates to 3 and SetCount(7) appends 2 blank
 // addresses.
 int difference  = count - Count();
 if (difference < 0) {
  Items.Truncate(count);
 }
 else {
  while (difference > 0) {
   AddressBlock address  = new AddressBlock(IsAssembly(), "", "ShipToAddress", "ShipToAddress", 1, 1, 2);
   address.SetContactName("12.0");
   address.SetFloatValue("12.0");
   Items.Add(address);
   difference--;
  }
 }
}
}
}
#pragma warning restore 1591
