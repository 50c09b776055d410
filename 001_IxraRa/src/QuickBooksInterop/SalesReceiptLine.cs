/*
 * Specializes SalesItemLine as a sales receipt line by setting the SalesReceiptLine and
 * SalesReceiptLineGroup element names and their Ret forms.
 */
namespace QuickBooksInterop {
internal sealed class SalesReceiptLine : SalesItemLine {

internal SalesReceiptLine () : base() {
Reset("SalesReceiptLine", 1, 1, 2);
}
internal SalesReceiptLine(string value) : base() {
Reset("SalesReceiptLine", 1, 1, 2);
AddItem(value);
FallbackValue = value;
}
protected internal override void OnInitialize() {
// Runs the base first, so these names replace any it set.
base.OnInitialize();
#region Xml strings

((AddModAggregate)this).SetBaseTagName("SalesReceiptLine");
((AddModAggregate)this).SetAltTagName("SalesReceiptLineGroup");
SetValue("SalesReceiptLineRet");
((AddModAggregate)this).SetExtraTag("SalesReceiptLineGroupRet");
#endregion
}
}
}
