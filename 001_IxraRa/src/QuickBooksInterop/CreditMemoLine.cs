#pragma warning disable 1591

namespace QuickBooksInterop
{
/// <summary>
/// A line of a credit memo, which is an itemized listing of what the customer is
/// being credited. See <see cref="CreditMemo"/>.
/// </summary>
internal sealed class CreditMemoLine: SalesItemLine
{
/// <summary>
/// Initializes a new instance of the <see cref="CreditMemoLine"/> class.
/// </summary>
public CreditMemoLine()
{
 // Add and modify modes are 1 and return mode is 2, matching the Lines field on CreditMemo.
 Reset("CreditMemoLine", 1, 1, 2);
}

/// <summary>
/// Initializes a new instance of the <see cref="CreditMemoLine"/> class
/// with the given value.
/// </summary>
public CreditMemoLine(string value)
{
 Reset("CreditMemoLine", 1, 1, 2);
 // The given value is loaded and also kept as the fallback value.
 AddItem(value);
 this.FallbackValue = value;
}

/// <summary>
/// Do not call this function.
/// </summary>
protected internal override void OnInitialize()
{
 // The base setup runs first, so the tag names set below replace any it sets.
 base.OnInitialize();
 ((AddModAggregate)this).SetBaseTagName("CreditMemoLine");
 ((AddModAggregate)this).SetAltTagName("CreditMemoLineGroup");
 this.SetValue("CreditMemoLineRet");
 ((AddModAggregate)this).SetExtraTag("CreditMemoLineGroupRet");
}
}
}
#pragma warning restore 1591
