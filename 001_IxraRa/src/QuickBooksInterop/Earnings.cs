/*
 * Represents one earnings entry of an employee's payroll info: a wage payroll item reference plus
 * a rate, given either as an amount or as a percent. The same <Earnings> tags are used for add and
 * for modify. Clone returns CopyWithOwnFields rather than a memberwise copy.
 */
namespace QuickBooksInterop
{
	using System;
	using System.Web;
	using System.Security.Cryptography;
	internal sealed class Earnings : AddModAggregate, ICloneable
	{
		internal ListOrNameRefField payrollItemWage;
		internal FloatField Rate;
		internal FloatField RatePercent;
		internal bool usePercent = false;

		public Earnings() {
			Reset("Earnings", 1, 1, 2);
		}

		public Earnings(string xmlText) {
			Reset("Earnings", 1, 1, 2);
			AddItem(xmlText);
		}
		public object Clone()
		{
			return CopyWithOwnFields();
		}
		public override  string GetElementName()
		{
			return "Earnings";
		}

		public override  string GetOpenTag()
		{
			return "<Earnings>";
		}

		public override  string GetCloseTag()
		{
			return "</Earnings>";
		}

		public override  string GetOpenModTag()
		{
			return GetOpenTag();
		}

		public override  string GetCloseModTag()
		{
			return GetCloseTag();
		}
		protected internal override  void OnInitialize()
		{
			payrollItemWage = new ListOrNameRefField(null, "", "PayrollItemWage", "PayrollItemWageRef", 0, 1, 2);
			Rate = new FloatField(null, "", "Rate", "Rate", 1, 1, 2);
			RatePercent = new FloatField(null, "", "RatePercent", "RatePercent", 1, 1, 2);

			ChildCount = 0;
			// The array is sized for the three children assigned below.
			base.Children = new QbField[3];
			base.Children[ChildCount++] = payrollItemWage;
			base.Children[ChildCount++] = Rate;
			base.Children[ChildCount++] = RatePercent;
		}

		/// <summary>
		/// Sets the wage payroll item by full name; the setter that follows sets it by list id.
		/// </summary>
		public void SetAltTagName(string value)
		{
			payrollItemWage.SetFullName(value);
		}

		public void SetPayrollItemWageName(string value)
		{
			payrollItemWage.SetListId(value);
		}

		public void SetRate(string value)
		{
			// Blanks the percent before setting the rate, so after SetRate("12.5") only Rate holds
			// a value. SetValue below does the reverse, and whichever of the two is called last
			// wins.
			RatePercent.AssignFloat("");
			Rate.AssignFloat(value);
		}

		public void SetValue(string value)
		{
			Rate.AssignFloat("");
			RatePercent.AssignFloat(value);
		}

		public string GetPayrollItemWageName()
		{
			return payrollItemWage.GetFullName();
		}

		public string GetIndex()
		{
			return payrollItemWage.GetListId();
		}

		public string GetState()
		{
			return Rate.GetValue();
		}

		public string GetSalesTaxCode()
		{
			return RatePercent.GetValue();
		}
	}
}
