/*
 * A CurrencyField that reports items only when IsAssembly() has connection info. Otherwise
 * HasItems is false whatever amount it holds.
 */
namespace QuickBooksInterop {
internal sealed class ValidatedAmount : CurrencyField {
internal ValidatedAmount(object parent, string defaultValue, string name, string xmlName, int addAccess, int modAccess, int queryAccess) : base(parent, defaultValue, name, xmlName, addAccess, modAccess, queryAccess) {
}
internal override bool HasItems() {
if (IsAssembly().HasConnectionInfo())
return base.HasItems();
else return false;
}
}
}
