/*
 * Holds one CreditCardInfo and exposes its card number, expiry, name, address and postal code as
 * properties that designers can expand. The constructors either build a new CreditCardInfo from
 * the given values or adopt an existing one, which Unwrap returns unchanged to QBCardList. Clone
 * copies the card data, and Dispose disposes it when it is IDisposable and then drops it. The
 * descriptive-props methods forward to the card object when it supports them.
 */
using System;
using System.ComponentModel;


namespace IxraRa.ZenviRio
{
	/// <summary>
	/// Wraps the engine's stored card details. Engine errors come out as ZenviRioException.
	/// </summary>
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	public class QBCard : ICloneable, IDisposable, QuickBooksInterop.IDescriptiveProps
	{
		private QuickBooksInterop.CreditCardInfo obj = null;

		public QBCard()
		{
			obj = new QuickBooksInterop.CreditCardInfo();
		}
		public QBCard(string number, int expMonth, int expYear)
		{
			// Month and year go to CreditCardInfo as given; nothing here checks that the month is
			// 1 to 12 or that the year is in any range.
			obj = new QuickBooksInterop.CreditCardInfo(number, expMonth, expYear);
		}
		public QBCard(string number, int expMonth, int expYear, string address, string postalCode)
		{
			obj = new QuickBooksInterop.CreditCardInfo(number, expMonth, expYear, address, postalCode);
		}

		internal QBCard(QuickBooksInterop.CreditCardInfo obj)
		{
			// Adopts the object without copying it, so wrappers built over the same CreditCardInfo
			// share its values.
			this.obj = obj;
		}

		internal QuickBooksInterop.CreditCardInfo Unwrap()
		{
			return this.obj;
		}

		/// <summary>
		/// Address
		/// </summary>
		[DefaultValue("")]
		public string Address
		{
			get
			{ 
				try { return obj.GetCardAddress(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetCardAddress(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ExpMonth
		/// </summary>
		[DefaultValue(1)]
		public int ExpMonth
		{
			get
			{ 
				// DefaultValue(1) only marks what a designer treats as unchanged. The actual
				// starting month comes from whichever CreditCardInfo constructor ran.
				try { return obj.GetExpirationMonth(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetExpirationMonth(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// ExpYear
		/// </summary>
		[DefaultValue(0)]
		public int ExpYear
		{
			get
			{ 
				// Likewise, DefaultValue(0) for the year is a designer hint, not a value the
				// getter supplies.
				try { return obj.GetExpirationYear(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetExpirationYear(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// NameOnCard
		/// </summary>
		[DefaultValue("")]
		public string NameOnCard
		{
			get
			{ 
				try { return obj.GetNameOnCard(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetNameOnCard(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// Number
		/// </summary>
		[DefaultValue("")]
		public string Number
		{
			get
			{ 
				try { return obj.GetCardNumber(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetCardNumber(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}

		/// <summary>
		/// PostalCode
		/// </summary>
		[DefaultValue("")]
		public string PostalCode
		{
			get
			{ 
				try { return obj.GetCardPostalCode(); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
			set
			{ 
				try { obj.SetCardPostalCode(value); }
				catch (QuickBooksInterop.EngineException ex) { throw new ZenviRioException(ex); }
			}
		}


		///<summary>Dispose</summary>
		public void Dispose()
		{
			if(obj != null)
				if (obj is IDisposable)
				{
					// A second Dispose does nothing because obj is null by then. After that, every
					// property accessor throws NullReferenceException, while the descriptive-props
					// methods return an empty array or false.
					obj.Dispose();
				}
			obj = null;
		}

		///<summary>Clone</summary>
		public object Clone()
		{
			// Copies the card data, so edits to the clone leave this card alone. QBCardList's
			// AddRange and Clone depend on this.
			return new QBCard((QuickBooksInterop.CreditCardInfo)this.obj.Clone());
		}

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
			if (obj is QuickBooksInterop.IDescriptiveProps)
				return ((QuickBooksInterop.IDescriptiveProps)(object)obj).GetShouldSerialize();
			return false;
		}


    } // public class QBCard
}// namespace IxraRa.ZenviRio
