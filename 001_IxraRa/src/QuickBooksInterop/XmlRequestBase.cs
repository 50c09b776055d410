/*
 * Assembles request text from trees of field objects. XmlRequestBase is a composite whose value
 * comes from a cached string, a fallback string, or text freshly built from its children. The
 * RequestListBase family keeps an ItemList of child aggregates or fields, creates them from
 * strings through a per-subclass CreateItem, and concatenates their text. TxnLinkRequest wraps two
 * string children in a fixed element, the index-based lists grow when a slot past the end is
 * written, and CompositeNameField joins several name fields and spreads a parsed name across them.
 */
using System;
using System.Web;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;


namespace QuickBooksInterop
{
	internal partial class XmlRequestBase: CompositeField
	{
		protected internal string CachedValue = "";
		protected internal string FallbackValue = "";
	    /// <summary>
	    /// Constructor which takes arguments
	    /// </summary>
	    internal XmlRequestBase(object parent, string xmltag, string typtag, int parenttype, int type, int limiter) : base(parent, xmltag, typtag, parenttype, type, limiter)
		{
			// Subclasses hook their setup through OnInitialize, which runs after the base
			// constructor has finished.
			OnInitialize();
		}


	    /// <summary>
	    /// Constructor which takes no arguments
	    /// </summary>
	    internal XmlRequestBase() 
	    {
	        // Resets with an empty tag and fixed numeric defaults, which also runs OnInitialize.
	        Reset("", 1, 1, 2);
		}

			/// <summary>
			/// Clears the display and condition strings, points both the tag and XmlName at the
			/// given tag, and stores the three numbers in Usage, MaxLength and Position. It then
			/// marks the field unset and runs OnInitialize again; CachedValue and FallbackValue are
			/// left as they were.
			/// </summary>
			public void Reset(string xmltag, int parenttype, int type, int limiter)
			{
				Mode = 1;
				ValueFormat = "";
				DisplayName = "";
				ConditionVersion = "";
				ConditionName = "";
				SetLine2(xmltag);
				XmlName = xmltag;
				Usage = parenttype;
				MaxLength = type;
				Position = limiter;
				IsSet = false;
				OnInitialize();
			}

		
		/// <summary>
		/// Gives this node and its first ChildCount children the parent only while BuildText runs.
		/// The finally block sets them back to null even if building throws, so no child keeps the
		/// reference between renders.
		/// </summary>
		public virtual string Evaluate(object parent)
		{
			SetParent(parent);
			for(int i = 0; i < ChildCount; i++)
				Children[i].SetParent(parent);
			string retval = "";
			try
			{
				retval = BuildText();

			}
			finally
			{
				for(int i = 0; i < ChildCount; i++)
					Children[i].SetParent(null);
				SetParent(null);
			}
			return retval;
		}

		protected internal virtual void OnInitialize()
		{
		}
		

		/// <summary>
		/// True as soon as any child reports pending children; this node's own cached strings play
		/// no part.
		/// </summary>
		internal override bool HasPendingChildren()
		{
			for(int i=0;i<ChildCount;i++)
				if(Children[i].HasPendingChildren()) return true;
			return false;
		}

			/// <summary>
			/// Prefers CachedValue, then FallbackValue, but only while no child has pending
			/// content; otherwise it sets RenderMode to 7 and rebuilds the text. For example, after
			/// SetValue("abc") with no pending children it returns "abc" without building.
			/// </summary>
			public virtual string GetValue()
			{
				if (CachedValue.Length > 0 && !HasPendingChildren()) return CachedValue;
				else if (this.FallbackValue.Length > 0 && !HasPendingChildren()) return this.FallbackValue;
				else
				{
					RenderMode = 7;
					return BuildText();
				}
			}
		
			/// <summary>
			/// Uses the same precedence as GetValue, but the rebuild goes through Evaluate so the
			/// parent is attached while building.
			/// </summary>
			public string Render(object parent)
			{
				if (CachedValue.Length > 0 && !HasPendingChildren()) return CachedValue;
				else if (this.FallbackValue.Length > 0 && !HasPendingChildren()) return this.FallbackValue;
				else
				{
					RenderMode = 7;
					return Evaluate(parent);
				}
			}

		/// <summary>
		/// Adds the value as an item, caches it and clears the fallback, so later reads return this
		/// value until some child becomes pending.
		/// </summary>
		public virtual void SetValue(string val)
		{
			AddItem(val);
			CachedValue = val;
			this.FallbackValue = "";
		}
	}

	internal partial class RequestListBase:QbField
	{
		/// <summary>
		/// Created by the constructor and replaced whole by LoadFromResponse; the subclasses'
		/// CreateItem methods recreate it if it is null.
		/// </summary>
		protected internal ItemList Items = null;
		internal string ListName;
		internal string ContextName;
		internal string TargetName;
		internal string ContextId;
		/// <summary>
		/// Passes the first tag to the base for both tag slots and records the four tag names that
		/// BuildText later hands to each child.
		/// </summary>
		public RequestListBase(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, xmltag, parenttype, type, limiter)
		{
			ListName=xmltag;
			ContextName=parnttag;
			TargetName=childtag;
			ContextId = arraytag;
			this.Items = new ItemList();
		}

		
		/// <summary>
		/// Treats every item as an AddModAggregate. An item with cached text contributes it
		/// unchanged; otherwise an item with content is given this list's tag names and render mode
		/// and then evaluated. Items with neither are skipped.
		/// </summary>
		internal override string BuildText()
		{
			if (this.Items == null)
				return "";
			string Value = "";
			for (int i = 0; i < this.Items.Count; i++)
			{
				AddModAggregate temp = (AddModAggregate)this.Items[i];
				if (temp.CachedValue.Length > 0)
					Value += temp.CachedValue;
				else if(temp.HasItems())
				{
					temp.SetBaseTagName(ListName);
					temp.SetAltTagName(ContextName);
					temp.SetValue(TargetName);
					temp.SetExtraTag(this.ContextId);
					temp.RenderMode = RenderMode;
					Value += temp.Evaluate(IsAssembly());
				}
			}
			return Value;
		}

		internal override bool HasItems()
		{
			if (this.Items == null)
				return false;
			else if (this.Items.Count == 0)
				return false;
			
			return true;
		}

		internal override string RenderText()
		{
			return BuildText();
		}

		/// <summary>
		/// Routes string input to the subclass's CreateItem, which does nothing in this base class.
		/// </summary>
		internal override void AddItem(string val)
		{
			CreateItem(val);
		}

		public virtual void CreateItem(string val) 
		{ 
		}

		public ItemList GetItems()
		{
			return this.Items;
		}

		/// <summary>
		/// Discards the current items, positions the codec with the XPath "/[1]", and adds one item
		/// for each child whose tag equals either the child tag name or the extra tag id, using
		/// that child's primary text.
		/// </summary>
		internal void LoadFromResponse(XmlTextCodec rootDOM)
		{
			this.Items = new ItemList();
			rootDOM.SetXPath("/[1]");
			ItemList value = rootDOM.GetChildren();
			for (int i=0;i<value.Count;i++)
			{
				QbRequestItem node = (QbRequestItem)value[i];
				if(node.GetTagName().Equals(TargetName)||node.GetTagName().Equals(this.ContextId))
					AddItem(rootDOM.GetPrimaryText(node));										
			}
		}

		public void SetTargetName(string val)
		{
			TargetName = val;
		}

		public void SetListName(string val)
		{
			ListName = val;
		}
	}

	internal sealed class TextRequestList:RequestListBase
	{
		internal TextRequestList(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, parnttag, childtag, arraytag, parenttype, type, limiter)
		{
		}
		
		public override void CreateItem(string val) 
		{ 
			if (this.Items == null)
				this.Items = new ItemList();
			this.Items.Add(new LinkedTxn(val));
		}
	}

	internal sealed class TxnLinkRequest:CompositeField
	{
		private StringField txnIdField;
		private StringField txnLineIdField;

		public TxnLinkRequest(object parent, string xmltag, string typtag, int parenttype, int type, int limiter) : base(parent, xmltag, typtag, parenttype, type, limiter)
		{
			// These two children are the only ones, fixed at indexes 0 and 1. HasItems is true if
			// either has content, and the output wraps them in a fixed LinkToTxn element.
			txnIdField = new StringField(parent, "","TxnId","TxnID",0,2,1);
			txnLineIdField = new StringField(parent, "","TxnLineId","TxnLineID",0,2,1);
			ChildCount = 2;
			base.Children = new QbField[2];
			base.Children[0] =txnIdField;
			base.Children[1] = txnLineIdField;
		}

		internal override bool HasItems()
		{
			return txnIdField.HasItems()||txnLineIdField.HasItems(); 
		}
		
		public override string GetOpenTag()
		{
			return "<LinkToTxn>";
		}
			
		public override string GetCloseTag()
		{
			return "</LinkToTxn>";
		}
						
		public string GetTxnId()
		{
			return txnIdField.GetValue();
		}
		
		public string GetIndex()
		{
			return txnLineIdField.GetValue();
		}
		
		public void SetTxnId(string val)
		{
			txnIdField.SetText(val);
		}
		
		public void SetTxnLineId(string val)
		{
			txnLineIdField.SetText(val);
		}
	}

	internal sealed class KeyedRequestList:RequestListBase
	{
		internal KeyedRequestList(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, parnttag, childtag, arraytag, parenttype, type, limiter)
		{
		}
		
		public override void CreateItem(string val) 
		{ 
			if (this.Items == null)
				this.Items = new ItemList();
			this.Items.Add(new ItemLine2(val));
		}
	}

	internal class ReferenceRequestList:RequestListBase
	{
		internal ReferenceRequestList(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, parnttag, childtag, arraytag, parenttype, type, limiter)
		{
		}
		
		/// <summary>
		/// Unlike the other lists, this one gives each new line the list's tag names as soon as it
		/// is created, and BuildText sets them again when rendering.
		/// </summary>
		public override void CreateItem(string val) 
		{ 
			if (this.Items == null)
					this.Items = new ItemList();
			this.Items.Add(new SalesItemLine(val));
			((AddModAggregate)((SalesItemLine)ListHelper.Last(this.Items))).SetBaseTagName(ListName);
			((SalesItemLine)ListHelper.Last(this.Items)).SetValue(TargetName);
			((AddModAggregate)((SalesItemLine)ListHelper.Last(this.Items))).SetAltTagName(ContextName);
			((AddModAggregate)((SalesItemLine)ListHelper.Last(this.Items))).SetExtraTag(this.ContextId);
		}
	}

	internal sealed class ValueRequestList:RequestListBase
	{
		public ValueRequestList(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, parnttag, childtag, arraytag, parenttype, type, limiter)
		{
		}
		
		public override void CreateItem(string val) 
		{ 
			if (this.Items == null)
				this.Items = new ItemList();
			this.Items.Add(new AppliedToTxnLine(val));
		}
	}

	internal sealed class LinkToTxnIdList:RequestListBase
	{
		/// <summary>
		/// Cursor for GetCurrentValue and SetCurrentValue; reading past the end returns an empty
		/// string, while writing past it grows the list.
		/// </summary>
		private int currentIndex = 0;

		public LinkToTxnIdList(object parent, string xmltag, string parnttag, string childtag, string arraytag, int parenttype, int type, int limiter) : base(parent, xmltag, parnttag, childtag, arraytag, parenttype, type, limiter)
		{
			currentIndex = 0;
			this.Items = new ItemList();
		}

		/// <summary>
		/// Items here are StringFields: empty ones are skipped and the rest are rendered with this
		/// list's render mode.
		/// </summary>
		internal override string BuildText()
		{
			if (this.Items == null)
				return "";
			string Value = "";
			for (int i = 0; i < this.Items.Count; i++)
			{
				StringField temp = (StringField)this.Items[i];
				if (!temp.HasItems())
				{
				}
				else
				{
					temp.RenderMode = RenderMode;
					Value += temp.BuildText();
				}
			}
			return Value;
		}

		/// <summary>
		/// Expects the input to contain a LinkToTxnID element and keeps only the text between its
		/// opening and closing tags as the new field's item.
		/// </summary>
		public override void CreateItem(string val)
		{
			if (this.Items == null)
				this.Items = new ItemList();
			StringField linkto = new StringField(IsAssembly(), "", "LinkToTxnID", "LinkToTxnID", GetLine3(), this.GetLine2(), GetDefaultValue()); 
			string start = "<" + linkto.GetXmlName() + ">";
			string finish = "</" + linkto.GetXmlName() + ">";
			int i = val.IndexOf(start, StringComparison.Ordinal) + start.Length;
			int j = val.IndexOf(finish, StringComparison.Ordinal);
			linkto.AddItem(StringUtil.Substring(val, i, j));
			this.Items.Add(linkto);
		}

		public string GetCurrentValue()
		{
			return GetValueAt(currentIndex); 
		}

		public string GetValueAt(int val)
		{
			if (val < this.Items.Count)
			{
 				return ((StringField)this.Items[val]).GetValue();
			}
			else {return "";}
		}

		public void SetCurrentValue(string val) 
		{
			SetValueAt(currentIndex, val);
		}

		/// <summary>
		/// Writing past the end first pads the list with blank fields, so setting index 3 on an
		/// empty list creates four fields and fills the last one.
		/// </summary>
		public void SetValueAt(int idx,string val)
		{
			if (idx >= this.Items.Count)
				ResizeTo(idx + 1);
			((StringField)this.Items[idx]).SetText(val);
		}

		/// <summary>
		/// Shrinks by truncating or grows by appending blank LinkToTxnID fields; a size equal to
		/// the current count changes nothing.
		/// </summary>
		public void ResizeTo(int val)
		{
			if (val < this.Items.Count)
				this.Items.Truncate(val);
			else
				while (this.Items.Count < val)
				{
					this.Items.Add(new StringField(IsAssembly(), "", "LinkToTxnID", "LinkToTxnID", GetLine3(), this.GetLine2(), GetDefaultValue()));
				}
		}
			
		public int GetIndex()
		{
			return currentIndex;
		}

		public void SetIndex(int val)
		{
			currentIndex = val;
		}

		public int GetState()
		{
			return this.Items.Count;
		}
	}
	
	internal sealed class ItemLinkList:RequestListBase
	{
		/// <summary>
		/// The base receives the tags shifted one place, so ListName becomes parnttag, ContextName
		/// childtag, TargetName arraytag and ContextId ovwr; XmlName is then set back to the first
		/// tag.
		/// </summary>
		public ItemLinkList(object parent, string xmltag, string parnttag, string childtag, string arraytag, string ovwr, int parenttype, int type, int limiter) : base(parent, parnttag, childtag, arraytag, ovwr, parenttype, type, limiter)
		{
			XmlName = xmltag;
			this.Items = new ItemList();
		}
		
		internal override string BuildText()
		{
			if (this.Items == null)
				return "";
			string Value="";
			for (int i = 0; i < this.Items.Count; i++)
			{
				ListOrNameRefField temp = (ListOrNameRefField)this.Items[i];
				if(!temp.HasItems())
				{
				}
				else
				{
					temp.RenderMode = RenderMode;
					Value += temp.BuildText();
				}
			}
			return Value;
		}

		public override void CreateItem(string val) 
		{
			ListOrNameRefField temp = new ListOrNameRefField(IsAssembly(), "", base.TargetName, base.TargetName, GetLine3(), this.GetLine2(), GetDefaultValue());
			temp.AddItem(val);
			this.Items.Add(temp);
		}
		
		/// <summary>
		/// GetNameAt reads each item's list id and GetRefAt its full name. An index at or past the
		/// end returns an empty string, while the matching setters grow the list first.
		/// </summary>
		public string GetNameAt(int idx)
		{
			if (idx >= this.Items.Count)
				return "";
			return ((ListOrNameRefField)this.Items[idx]).GetListId();
		}

		public string GetRefAt(int idx)
		{
			if (idx >= this.Items.Count) 
				return "";
			return ((ListOrNameRefField)this.Items[idx]).GetFullName();
		}						

		public void SetNameAt(int idx, string val)
		{
			if (idx >= this.Items.Count)
				ResizeTo(idx + 1);
			((ListOrNameRefField)this.Items[idx]).SetListId(val);
		}

		public void SetRefAt(int idx, string val)
		{
			if (idx >= this.Items.Count)
				ResizeTo(idx + 1);
			((ListOrNameRefField)this.Items[idx]).SetFullName(val);
		}

		public void ResizeTo(int val)
		{
			if (val < this.Items.Count)
				this.Items.Truncate(val);
			else
				while (this.Items.Count < val)
				{
					this.Items.Add(new ListOrNameRefField(IsAssembly(), "", ListName, ListName, GetLine3(), this.GetLine2(), GetDefaultValue()));
				}
		}

		public int GetCount()
		{
			return this.Items.Count;
		}
	}

	internal sealed class CompositeNameField:StatusCodes
	{
		internal StringField FullNameField;
		internal StringField FirstNameField;
		internal StringField MiddleNameField; 
		internal StringField LastNameField; 
		internal StringField PrefixField;

		internal CompositeNameField(StringField name,StringField salutation, StringField first, StringField last, StringField suffix) : base(new object())
		{
			// Parameters are stored by position, not by their names: the second goes to
			// PrefixField, the fourth to MiddleNameField and the fifth to LastNameField.
			FullNameField = name;
			FirstNameField = first;
			MiddleNameField = last;
			this.LastNameField = suffix;
			this.PrefixField = salutation;
			
		}

		/// <summary>
		/// Returns the full-name field when it is set. Otherwise it joins the non-empty prefix,
		/// first and middle values, each followed by a space, and then the last value. For example,
		/// "Dr", "Ann", an empty middle and "Lee" give "Dr Ann Lee", and all-empty parts give an
		/// empty string.
		/// </summary>
		internal string GetFullName()
		{
			if (!FullNameField.GetValue().Equals(""))
				return FullNameField.GetValue();
			else 
			{
				string value = "";
				if (!this.PrefixField.GetValue().Equals(""))
					value = value + this.PrefixField.GetValue() + " ";
				if(!FirstNameField.GetValue().Equals(""))
					value = value +FirstNameField.GetValue() + " ";
				if (!MiddleNameField.GetValue().Equals(""))
					value = value + MiddleNameField.GetValue() + " ";
				value+= this.LastNameField.GetValue();
				return value;
			}
		}

		/// <summary>
		/// A null or empty input clears all five fields; otherwise the parsed pieces are assigned,
		/// and the full field always gets the original input. Afterwards, if the full field has
		/// content and the first-name field's status is nonzero, the four part fields get status 2;
		/// if the full field is empty, they get status 1.
		/// </summary>
		internal void Parse(string val)
		{
			ParsedName name = new ParsedName(); 
			if ((val == null) || val.Length == 0)
			{
				FullNameField.SetValue("");
				this.PrefixField.SetValue("");
				FirstNameField.SetValue("");
				MiddleNameField.SetValue("");
				this.LastNameField.SetValue("");
			}
			else
			{
				bool success
					= name.ParseName(val);
				FullNameField.SetValue(name.GetOriginalInput());
				this.PrefixField.SetValue(name.GetMiddleName());
				FirstNameField.SetValue(name.GetSalutation());
				MiddleNameField.SetValue(name.GetSuffix());
				this.LastNameField.SetValue(name.GetFirstName());
			}
			
			if (FullNameField.HasItems()&&FirstNameField.GetStatus() != 0)
				SetAllStatus(2);
			else if (!FullNameField.HasItems())
				SetAllStatus(1);
		}

		internal void ResetAndParse(string val)
		{
			FullNameField.SetAssignEvenIfUsed(true);
			FirstNameField.SetAssignEvenIfUsed(true);
			MiddleNameField.SetAssignEvenIfUsed(true);
			this.LastNameField.SetAssignEvenIfUsed(true);
			this.PrefixField.SetAssignEvenIfUsed(true);
			Parse(val);
		}

		/// <summary>
		/// Sets only the four part fields; SetAllStatusWithFull also sets the full-name field.
		/// </summary>
		public void SetAllStatus(int val) 
		{
			FirstNameField.SetStatus(val);
			MiddleNameField.SetStatus(val);
			this.LastNameField.SetStatus(val);
			this.PrefixField.SetStatus(val);
		}

		public void SetAllStatusWithFull(int val) 
		{
			SetAllStatus(val);
			FullNameField.SetStatus(val);
		}
	}
}
