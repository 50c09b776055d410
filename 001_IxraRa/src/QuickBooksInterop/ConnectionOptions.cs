/*
 * A plain set of public fields for an item's text attributes, counts, identifiers and flags, with
 * no behaviour beyond construction and string comparison. Both constructors reset every text field
 * to an empty string, so none starts null. The two-argument form puts its string into Caption and
 * its integer into Quantity. Equals matches only a string argument against Caption.
 */
using System;

namespace QuickBooksInterop
{
	internal sealed class ConnectionOptions
	{
		public string ItemName;
		public string ItemCode;
		public string Description;
		public string Unit;
		public string Category;
		public string Vendor;
		public string Notes;
		public string Reference;
		public string Account;
		public string Owner;
		public string Label;
		public string Caption;
		public string Prefix = "";
		public int Quantity = 0;
		public int Sequence = 0;
		public int FirstId = -1;
		public int SecondId = -1;
		public int Level = -1;
		public bool IsVisible = false;
		public bool IsLocked = false;
		public string Revision = "11";
		public int Count = 0;
		public bool IsRestricted = false;
		public DateTime Created = default(DateTime);
		public bool IsDirty = false;

		public ConnectionOptions()
		{
			Caption="";
			this.Quantity = 0;
			this.FirstId = -1;
			this.SecondId = -1;
			this.Prefix="";
			this.Sequence=0;
			// The chained assignment sets all twelve text fields to the empty string in one
			// statement; Prefix is set separately above.
			Caption = Label = Owner = Account = Reference = Notes = Vendor = Category = Unit = Description = ItemCode = ItemName = "";
			this.IsVisible=false;
			this.IsLocked=false;
			this.Revision="11";
			this.Count = 0;
			this.IsRestricted = false;
			this.IsDirty = false;
		}

		public ConnectionOptions(string item, int parent)
		{
			Caption = Label = Owner = Account = Reference = Notes = Vendor = Category = Unit = Description = ItemCode = ItemName = "";
			Caption = item;
			this.Quantity = parent;
			this.FirstId = -1;
			this.SecondId = -1;
			this.Level=-1;
			this.Prefix="";
			this.Sequence=0;
			this.IsVisible=false;
			this.IsLocked=false;
			this.Revision="11";
			this.IsDirty = false;
		}

		/// <summary>
		/// Null and any non-string argument give false, so two instances never compare equal
		/// through this method.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj == null)
				return false;
			if (obj is string)
				if (Caption.Equals((string)obj))
					return true;
			return false;
		}
		public override int GetHashCode()
		{
			return base.GetHashCode();
		}
	}
}
