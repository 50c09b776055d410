/*
 * Holds one record's values as plain strings and small integer codes, filled through Set methods
 * and read back through matching Get methods. Date and amount setters pass input through a new
 * DateField or CurrencyField, so the stored text is that field's output rather than the raw input.
 * The Text variants store input untouched, and so do the date-time setters when the input already
 * has a date-time shape. Integer codes are range-checked before they are stored, and each of the
 * four pairs keeps at most one side filled. ResetFields restores every value to its empty default,
 * and Clone returns an independent copy.
 */
namespace QuickBooksInterop {
internal sealed partial class AccountRecord : System.ICloneable {
/// <summary>
/// Every string field starts empty and every int code starts at 0. The Get methods return these
/// defaults until a setter runs.
/// </summary>
private string dateTimeFrom= "";
private string dateTimeTo= "";
/// <summary>
/// Range 0 to 3, enforced by SetActiveStatus.
/// </summary>
private int activeStatus= 0;
private string text1= "";
private string text2= "";
private string text3= "";
private string text4= "";
private string text5= "";
private string amount1= "";
private string amount2= "";
private string amount3= "";
private string dateTo= "";
private string dateFrom= "";
private string text6= "";
private string text7= "";
private string text8= "";
private string text9= "";
private string text10= "";
/// <summary>
/// Four pairs of alternatives. Each pair setter clears its partner, so after any pair setter at
/// most one side of that pair is non-empty.
/// </summary>
private string pair1First= "";
private string pair1Second= "";
private string pair2First= "";
private string pair2Second= "";
private string pair3First= "";
private string pair3Second= "";
private string pair4First= "";
private string pair4Second= "";
/// <summary>
/// Range 0 to 3, enforced by SetPaidStatus.
/// </summary>
private int paidStatus= 0;
private string text11= "";
/// <summary>
/// Range 0 to 13, enforced by SetItemType.
/// </summary>
private int itemType= 0;
private string dateTimeValue= "";
private string text12= "";
/// <summary>
/// Range 0 to 16. GetAccountTypeName gives a name for codes 1 to 16.
/// </summary>
private int accountType= 0;
private string text13= "";
private string text14= "";
internal AccountRecord() {
ResetFields();
}
/// <summary>
/// A shallow copy is enough because every field is a string or an int. Later setter calls on the
/// copy or the original cannot affect the other.
/// </summary>
public object Clone() {
return this.MemberwiseClone();
}
/// <summary>
/// Puts each field back to its initializer value. The int codes return to 0, which lies inside
/// every accepted range.
/// </summary>
internal void ResetFields() {
dateTimeFrom = "";
dateTimeTo = "";
activeStatus = 0;
text1 = "";
text2 = "";
text3 = "";
text4 = "";
amount1 = "";
text5 = "";
amount2 = "";
amount3 = "";
dateTo = "";
dateFrom = "";
text6 = "";
text7 = "";
text8 = "";
text9 = "";
text10 = "";
pair1First = "";
pair1Second = "";
pair2First = "";
pair2Second = "";
pair3First = "";
pair3Second = "";
pair4First = "";
pair4Second = "";
paidStatus = 0;
text11 = "";
itemType = 0;
dateTimeValue = "";
text12 = "";
accountType = 0;
text13 = "";
text14 = "";
}
internal void SetText12(string value) {
text12 = value;
}
internal void SetDateTimeValue(string value) {
// Input is stored as given when it is 19 characters with 'T' at index 10, or 25 characters with
// 'T' at index 10 and ':' at index 22. Anything else, such as a 10-character date, is normalized
// through FormatDate. A null value throws on the Length check.
if ( (value.Length == 19 && value[10] == 'T') || (value.Length == 25 && value[10] == 'T' && value[22] == ':'))
dateTimeValue = value;
else
dateTimeValue = FormatDate(value);
}
internal void SetDateTimeFrom(string value) {
// Same shape test as SetDateTimeValue: a date-time shape is kept as given, and any other value
// goes through FormatDate.
if ( (value.Length == 19 && value[10] == 'T') || (value.Length == 25 && value[10] == 'T' && value[22] == ':'))
dateTimeFrom = value;
else
dateTimeFrom = FormatDate(value);
}
internal void SetDateTimeTo(string value) {
if ( (value.Length == 19 && value[10] == 'T') || (value.Length == 25 && value[10] == 'T' && value[22] == ':'))
dateTimeTo = value;
else
dateTimeTo = FormatDate(value);
}
internal void SetDateFrom(string value) {
// Always normalizes through FormatDate. SetDateFromText stores the raw text instead.
dateFrom = FormatDate(value);
}
internal void SetDateTo(string value) {
dateTo = FormatDate(value);
}
internal void SetDateFromText(string value) {
dateFrom = value;
}
internal void SetDateToText(string value) {
dateTo = value;
}
internal void SetActiveStatus(int value) {
// Accepts 0 through 3 inclusive. Any other value throws QbStatusException 104 and leaves the old
// value in place.
if (value < 0 || value > 3 )
throw new QbStatusException(104, "Illegal value for ActiveStatus");
activeStatus = value;
}
internal void SetText1(string value) {
text1 = value;
}
internal void SetText2(string value) {
text2 = value;
}
internal void SetText3(string value) {
text3 = value;
}
internal void SetText4(string value) {
text4 = value;
}
internal void SetText5(string value) {
text5 = value;
}
internal void SetAmount1(string value) {
// Normalized through FormatAmount, so GetAmount1 returns CurrencyField's formatted text rather
// than the raw input.
amount1 = FormatAmount(value);
}
internal void SetAmount2 (string value) {
amount2 = FormatAmount(value);
}
internal void SetAmount3(string value) {
amount3 = FormatAmount(value);
}
internal void SetText6 (string value) {
text6 = value;
}
internal void SetText7 (string value) {
text7 = value;
}
internal void SetText8 (string value) {
text8 = value;
}
internal void SetText9 (string value) {
text9 = value;
}
internal void SetText10 (string value) {
text10 = value;
}
internal void SetPair1First (string value) {
// Clearing the partner keeps the pair mutually exclusive. Passing an empty string leaves both
// sides empty.
pair1Second = "";
pair1First = value;
}
internal void SetPair1Second (string value) {
pair1First = "";
pair1Second = value;
}
internal void SetPair2First (string value) {
pair2First = value;
pair2Second = "";
}
internal void SetPair2Second (string value) {
pair2First = "";
pair2Second = value;
}
internal void SetPair3First (string value) {
pair3First = value;
pair3Second = "";
}
internal void SetPair3Second (string value) {
pair3Second = value;
pair3First = "";
}
internal void SetPair4First (string value) {
pair4First = value;
pair4Second = "";
}
internal void SetPair4Second (string value) {
pair4Second = value;
pair4First = "";
}
internal void SetPaidStatus (int value) {
if (value < 0 || value > 3 )
throw new QbStatusException (104 , "Illegal value for PaidStatus");
paidStatus = value;
}
internal void SetText11 (string value) {
text11 = value;
}
internal void SetItemType (int value) {
// Accepts 0 through 13. Unlike the other code setters, this one throws EngineException, still with
// code 104.
if (value < 0 || !(value < 14 ))
throw new EngineException (104 , "Illegal value for ItemType.");
itemType = value;
}
internal void SetText13 (string value) {
text13 = value;
}
internal void SetText14(string value) {
text14 = value;
}
internal void SetAccountType(int value) {
// Accepts 0 through 16 inclusive; 17 and above are rejected.
if (value < 0 || value >= 17)
throw new QbStatusException (104 , "Illegal value for this AccountType");
accountType = value;
}
internal string GetDateTimeFrom() {
return dateTimeFrom;
}
internal string GetDateTimeTo() {
return dateTimeTo;
}
internal int GetActiveStatus() {
return activeStatus;
}
internal string GetText1() {
return text1;
}
internal string GetText2() {
return text2;
}
internal string GetText3() {
return text3;
}
internal string GetText4() {
return text4;
}
internal string GetText5() {
return text5;
}
internal string GetAmount1() {
return amount1;
}
internal string GetAmount2() {
return amount2;
}
internal string GetAmount3()  {
return amount3;
}
internal string GetDateTo() {
return dateTo;
}
internal string GetDateFrom() {
return dateFrom;
}
internal string GetText6 () {
return text6;
}
internal string GetText7 () {
return text7;
}
internal string GetText8 () {
return text8;
}
internal string GetText9 () {
return text9;
}
internal string GetText10 () {
return text10;
}
internal string GetPair1First () {
return pair1First;
}
internal string GetPair1Second () {
return pair1Second;
}
internal string GetPair2First () {
return pair2First;
}
internal string GetPair2Second () {
return pair2Second;
}
internal string GetPair3First () {
return pair3First;
}
internal string GetPair3Second () {
return pair3Second;
}
internal string GetPair4First () {
return pair4First;
}
internal string GetPair4Second () {
return pair4Second;
}
internal int GetPaidStatus () {
return paidStatus;
}
internal string GetText11 () {
return text11;
}
internal int GetItemType () {
return itemType;
}
internal string GetText12 () {
return text12;
}
internal string GetDateTimeValue () {
return dateTimeValue;
}
internal int GetAccountType() {
return accountType;
}
internal string GetText13 () {
return text13;
}
internal string GetText14 () {
return text14;
}
internal string GetAccountTypeName() {
// Codes 1 to 16 map to names, and case 16 is listed out of numeric order. The default code 0 has
// no name and returns an empty string. For example, accountType 12 gives "OtherCurrentAsset".
switch(GetAccountType()) {
case 1:
return "AccountsPayable";
case 2:
return "AccountsReceivable";
case 3:
return "Bank";
case 4:
return "CostOfGoodsSold";
case 5:
return "CreditCard";
case 6:
return "Equity";
case 7:
return "Expense";
case 8:
return "FixedAsset";
case 9:
return "Income";
case 10:
return "LongTermLiability";
case 16:
return "NonPosting";
case 11:
return "OtherAsset";
case 12:
return "OtherCurrentAsset";
case 13:
return "OtherCurrentLiability";
case 14:
return "OtherExpense";
case 15:
return "OtherIncome";
default:
return "";
}
}
private string FormatDate(string value) {
// A new DateField is made on each call, so no state carries over between setters. Whatever its
// GetValue returns is what gets stored.
DateField field = new DateField();
field.AddItem(value);
return field.GetValue();
}
private string FormatAmount(string value) {
// A new CurrencyField is made on each call. Its GetAmount output is what the amount setters store.
CurrencyField field = new CurrencyField();
field.SetDollarAmount(value);
return field.GetAmount();
}
}
}
