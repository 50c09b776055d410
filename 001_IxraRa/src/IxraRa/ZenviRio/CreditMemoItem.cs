/*
 * Exposes one credit memo line as plain string properties that designers can expand in a property
 * grid through ExpandableObjectConverter. Each accessor forwards to one engine getter or setter on
 * the held line, some after casting the line to ItemLine2, AddModAggregate or XmlRequestBase. The
 * line is either created here or adopted from a list, and Unwrap hands that same object back to
 * CreditMemoItemList so list operations act on it directly. Clone copies the line, and Dispose
 * disposes the line when it is IDisposable and then drops it. The descriptive-props methods
 * forward to the line when it supports that interface.
 */
using System;
using System.ComponentModel;


namespace IxraRa.ZenviRio
{
	/// <summary>
	/// Wraps one engine credit memo line. Every accessor turns an EngineException into an
	/// ZenviRioException.
	/// </summary>
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	public class CreditMemoItem : ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps
	{
		/// <summary>
		/// This is the only state: every property reads and writes through this reference. It
		/// becomes null after Dispose, after which accessors throw NullReferenceException rather
		/// than ZenviRioException.
		/// </summary>
		private QuickBooksInterop.CreditMemoLine obj = null;

		public CreditMemoItem()
		{
			// Creates a new line owned by this wrapper, with its fields at whatever values
			// CreditMemoLine's constructor gives them.
			obj = new QuickBooksInterop.CreditMemoLine();
		}

		internal CreditMemoItem(QuickBooksInterop.CreditMemoLine obj)
		{
			// Adopts the line without copying it. CreditMemoItemList builds wrappers this way on
			// each read, so two wrappers over one line see each other's changes.
			this.obj = obj;
		}

		internal QuickBooksInterop.CreditMemoLine Unwrap()
		{
			// Returns the live line, not a copy. CreditMemoItemList stores and compares this
			// object.
			return this.obj;
		}

		///<summary>
		///Aggregate
		///</summary>
		[DefaultValue("")]
		public string Aggregate
		{
			// DefaultValue("") only tells designers and serializers which value counts as
			// unchanged. It sets nothing, and the getter returns whatever the engine holds.
			get
			{ 
				// Only EngineException is converted; any other exception from the engine call
				// passes through as it is.
				try { return obj.GetValue(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				// SetValue is reached through an XmlRequestBase cast, so the line must be one at
				// run time. A failed cast raises InvalidCastException, which this catch does not
				// convert.
				try { ((QuickBooksInterop.XmlRequestBase)obj).SetValue(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Amount
		/// </summary>
		[DefaultValue("")]
		public string Amount
		{
			get
			{ 
				try { return obj.GetAmount(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				// The string passes to the engine untouched, with no parsing, trimming or null
				// check here, so any format or range rules belong to SetAmount.
				try { obj.SetAmount(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ClassId
		/// </summary>
		[DefaultValue("")]
		public string ClassId
		{
			get
			{ 
				try { return obj.GetClassId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetClassId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ClassName
		/// </summary>
		[DefaultValue("")]
		public string ClassName
		{
			get
			{ 
				try { return obj.GetClassName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetClassName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Description
		/// </summary>
		[DefaultValue("")]
		public string Description
		{
			get
			{ 
				try { return obj.GetLine2(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetDescription(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// GroupId
		/// </summary>
		[DefaultValue("")]
		public string GroupId
		{
			get
			{ 
				try { return obj.GetGroupId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetGroupId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// GroupName
		/// </summary>
		[DefaultValue("")]
		public string GroupName
		{
			get
			{ 
				// Some getters cast to ItemLine2. If the line object does not derive from it, the
				// cast throws InvalidCastException, and that is not wrapped as an ZenviRioException.
				try { return ((QuickBooksInterop.ItemLine2)obj).GetHoursAccrued(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetGroupName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ItemId
		/// </summary>
		[DefaultValue("")]
		public string ItemId
		{
			get
			{ 
				try { return ((QuickBooksInterop.ItemLine2)obj).IsSimplified(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetExtraTag(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ItemName
		/// </summary>
		[DefaultValue("")]
		public string ItemName
		{
			get
			{ 
				try { return obj.GetMarkupRate(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetAltTagName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// LineId
		/// </summary>
		[DefaultValue("")]
		public string LineId
		{
			get
			{ 
				// The getter needs the AddModAggregate cast, but the setter calls the line
				// directly, so writing does not depend on that cast succeeding.
				try { return ((QuickBooksInterop.AddModAggregate)obj).GetNameIdentifier(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetNameIdentifier(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Other1
		/// </summary>
		[DefaultValue("")]
		public string Other1
		{
			get
			{ 
				try { return obj.GetOther1(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetOther1(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Other2
		/// </summary>
		[DefaultValue("")]
		public string Other2
		{
			get
			{ 
				try { return obj.GetOther2(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetOther2(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// OverrideAccountId
		/// </summary>
		[DefaultValue("")]
		public string OverrideAccountId
		{
			get
			{ 
				try { return ((QuickBooksInterop.ItemLine2)obj).GetSalesTaxCode(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetOverrideAccountId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// OverrideAccountName
		/// </summary>
		[DefaultValue("")]
		public string OverrideAccountName
		{
			get
			{ 
				try { return ((QuickBooksInterop.ItemLine2)obj).GetIndex(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetOverrideAccountName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// PriceLevelId
		/// </summary>
		[DefaultValue("")]
		public string PriceLevelId
		{
			get
			{ 
				try { return obj.GetPriceLevelId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetPriceLevelId(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// PriceLevelName
		/// </summary>
		[DefaultValue("")]
		public string PriceLevelName
		{
			get
			{ 
				try { return obj.GetPriceLevelName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetPriceLevelName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Quantity
		/// </summary>
		[DefaultValue("")]
		public string Quantity
		{
			get
			{ 
				try { return ((QuickBooksInterop.ItemLine2)obj).GetOverrideUOMSet(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetQuantity(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Rate
		/// </summary>
		[DefaultValue("")]
		public string Rate
		{
			get
			{ 
				try { return obj.GetRate(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				// Rate, RatePercent and Amount are set independently; this wrapper does nothing to
				// keep them consistent with each other.
				try { obj.SetRate(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// RatePercent
		/// </summary>
		[DefaultValue("")]
		public string RatePercent
		{
			get
			{ 
				try { return obj.GetRatePercent(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetRatePercent(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ServiceDate
		/// </summary>
		[DefaultValue("")]
		public string ServiceDate
		{
			get
			{ 
				try { return obj.GetServiceDate(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetBaseTagName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// TaxCodeId
		/// </summary>
		[DefaultValue("")]
		public string TaxCodeId
		{
			get
			{ 
				try { return obj.GetTaxCodeId(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetFloatValue(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// TaxCodeName
		/// </summary>
		[DefaultValue("")]
		public string TaxCodeName
		{
			get
			{ 
				try { return obj.GetSalesTaxCodeName(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetTaxCodeName(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// UnitOfMeasure
		/// </summary>
		[DefaultValue("")]
		public string UnitOfMeasure
		{
			get
			{ 
				try { return ((QuickBooksInterop.ItemLine2)obj).GetForceFullAddress(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				// Unlike most setters, this one also casts to ItemLine2, so writing has the same
				// type requirement as reading.
				try { ((QuickBooksInterop.ItemLine2)obj).SetContactValue(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}


		///<summary>Dispose</summary>
		public void Dispose()
		{
			// The null test makes a second Dispose do nothing. A line obtained through
			// CreditMemoItemList is still held by that list, so disposing this wrapper also
			// disposes the list's element.
			if(obj != null)
				if (obj is IDisposable)
				{
					obj.Dispose();
				}
			// The field is cleared even when the line is not IDisposable, so the wrapper is
			// unusable after Dispose in either case.
			obj = null;
		}

		///<summary>Clone</summary>
		public object Clone()
		{
			// Copies the line, so the clone and this item change independently; the list's
			// AddRange and Clone depend on this. After Dispose, obj is null and this throws
			// NullReferenceException.
			return new CreditMemoItem((QuickBooksInterop.CreditMemoLine)this.obj.Clone());
		}

		/// <summary>
		/// EditorBrowsable(Never) hides this method from IntelliSense. The method forwards to the
		/// line when it implements IDescriptiveProps and otherwise returns an empty array, which
		/// includes the case after Dispose.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string[] GetDescriptiveProps()
		{
			if (obj is QuickBooksInterop.IDescriptiveProps)
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetDescriptiveProps();
			else
				return new string[] {};
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool GetShouldSerialize()
		{
			// Returns false when the line lacks IDescriptiveProps, including after Dispose,
			// because a null obj fails the type test instead of throwing.
			if (obj is QuickBooksInterop.IDescriptiveProps)
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize();
			return false;
		}


    } // public class CreditMemoItem
}// namespace IxraRa.ZenviRio
