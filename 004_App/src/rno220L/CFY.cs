/*
 * Wraps one runtime value together with a kind code, and compares, adds, subtracts, divides and
 * converts such values across types. Each time a value is stored, KindOf maps its CLR type to an
 * SU. The SU ordinal, returned by II(), indexes a 13 by 13 table of Operation singletons: the left
 * operand's kind picks the row, and the right operand's kind, or the target kind for a conversion,
 * picks the column. The entry points sV, C, S, e and N deal with null operands themselves and only
 * then call the table cell. sV and e wrap any failure in an exception naming the types involved.
 * Reversed pairs such as FloatShort reuse their mirror class by swapping the operands and negating
 * the result.
 */
using System;
using System.Globalization;

namespace rno220L {

	/// <summary>
	/// Subclasses must supply Ip(). The stored value and its kind stay private and change only
	/// through Assign, so the two always describe the same value.
	/// </summary>
	abstract class CFY : CFF {
		/// <summary>
		/// Kind of the value currently in stored, recomputed by Assign on every store. Its ordinal
		/// is the row or column index into operations, so it must never get out of step with
		/// stored.
		/// </summary>
		SU kind;
		/// <summary>
		/// Dispatch table built once in the static constructor. operations[leftKind][rightKind]
		/// handles a pair of operands, and operations[itemKind][targetKind] handles a conversion.
		/// Both indexes are SU ordinals 0 to 12 in SU declaration order (byte, short, int, long,
		/// float, double, string, boolean, Ei, decimal, byte[], hw, null), so the rows and columns
		/// below must follow exactly that order.
		/// </summary>
		static Operation[][] operations;
		/// <summary>
		/// Type code that StringDateOperation and DateStringOperation read from the date-side
		/// operand and pass to the parser when they turn the string-side operand into an Ei.
		/// </summary>
		public abstract int Ip();
		/// <summary>
		/// The wrapped value. Null is the state that Ig() reports, and only Assign writes this
		/// field.
		/// </summary>
		object stored = null;

		/// <summary>
		/// Normalize runs before Assign, so the kind is computed from the value as it will actually
		/// be stored, for example Ei instead of System.DateTime.
		/// </summary>
		protected CFY(object value, bool
			timeOnly) {
			value = Normalize(value, timeOnly);
			Assign(value);
		}

		/// <summary>
		/// Each row lists 13 cells in SU ordinal order. For example, operations[2][6] is
		/// IntStringOperation, for an int on the left and a string on the right, and
		/// operations[6][2] is StringIntOperation for the reverse. Columns 8, 10 and 11 hold
		/// non-default cells only in the string, Ei, byte[] and hw rows. The null row is all
		/// DefaultOperation. The boolean-boolean cell [7][7] is DefaultOperation too, so two
		/// booleans compare through bool.CompareTo, with false before true.
		/// </summary>
		static CFY() {
			operations = new Operation[][] {
				new Operation[] {
					ByteByteOperation.Instance, ByteShortOperation.Instance, ByteIntOperation.Instance,
					ByteLongOperation.Instance, ByteFloatOperation.Instance, ByteDoubleOperation.Instance,
					ByteStringOperation.Instance, ByteBooleanOperation.Instance, DefaultOperation.Instance,
					ByteDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					ShortByteOperation.Instance, ShortShortOperation.Instance, ShortIntOperation.Instance,
					ShortLongOperation.Instance, ShortFloatOperation.Instance, ShortDoubleOperation.Instance,
					ShortStringOperation.Instance, ShortBooleanOperation.Instance, DefaultOperation.Instance,
					ShortDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					IntByteOperation.Instance, IntShortOperation.Instance, IntIntOperation.Instance,
					IntLongOperation.Instance, IntFloatOperation.Instance, IntDoubleOperation.Instance,
					IntStringOperation.Instance, IntBooleanOperation.Instance, DefaultOperation.Instance,
					IntDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					LongByteOperation.Instance, LongShortOperation.Instance, LongIntOperation.Instance,
					LongLongOperation.Instance, LongFloatOperation.Instance, LongDoubleOperation.Instance,
					LongStringOperation.Instance, LongBooleanOperation.Instance, DefaultOperation.Instance,
					LongDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					FloatByteOperation.Instance, FloatShortOperation.Instance, FloatIntOperation.Instance,
					FloatLongOperation.Instance, FloatFloatOperation.Instance, FloatDoubleOperation.Instance,
					FloatStringOperation.Instance, FloatBooleanOperation.Instance, DefaultOperation.Instance,
					FloatDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DoubleByteOperation.Instance, DoubleShortOperation.Instance, DoubleIntOperation.Instance,
					DoubleLongOperation.Instance, DoubleFloatOperation.Instance, DoubleDoubleOperation.Instance,
					DoubleStringOperation.Instance, DoubleBooleanOperation.Instance, DefaultOperation.Instance,
					DoubleDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					StringByteOperation.Instance, StringShortOperation.Instance, StringIntOperation.Instance,
					StringLongOperation.Instance, StringFloatOperation.Instance, StringDoubleOperation.Instance,
					StringOperation.Instance, StringBooleanOperation.Instance, StringDateOperation.Instance,
					StringDecimalOperation.Instance, DefaultOperation.Instance, StringTimeOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					BooleanByteOperation.Instance, BooleanShortOperation.Instance, BooleanIntOperation.Instance,
					BooleanLongOperation.Instance, BooleanFloatOperation.Instance, BooleanDoubleOperation.Instance,
					BooleanStringOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					BooleanDecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DateStringOperation.Instance, DefaultOperation.Instance, DateOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DateTimeOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DecimalByteOperation.Instance, DecimalShortOperation.Instance, DecimalIntOperation.Instance,
					DecimalLongOperation.Instance, DecimalFloatOperation.Instance, DecimalDoubleOperation.Instance,
					DecimalStringOperation.Instance, DecimalBooleanOperation.Instance, DefaultOperation.Instance,
					DecimalOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, BinaryOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					TimeStringOperation.Instance, DefaultOperation.Instance, TimeDateOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, TimeOperation.Instance,
					DefaultOperation.Instance },
				new Operation[] {
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance, DefaultOperation.Instance, DefaultOperation.Instance,
					DefaultOperation.Instance }
			};
		}

		/// <summary>
		/// Changes only two shapes of input, and every other value, null included, passes through
		/// untouched. A raw System.DateTime is wrapped into Ei but is not reduced to hw even when
		/// timeOnly is set, because the time check sits only in the Ei branch.
		/// </summary>
		private static object Normalize(object source, bool timeOnly)
		{
			object result;
			if (!(source is Ei)) {
				if (source is System.DateTime) {
					result = new Ei((System.DateTime) source);
				} else {
					result = source;
				}
			}
			else {
				Ei date = (Ei) source;
				// Both conditions must hold. An Ei built with timeOnly false, or whose LT() is
				// anything other than 2, is stored as a date.
				if (timeOnly && (date.LT() == 2)) {
					result = ToTime(date);
				} else {
					result = date;
				}
			}
			return result;
		}

		/// <summary>
		/// Builds an hw from Z(), Lb(), LL() and Ly() of the Ei, in that order. Normalize uses it,
		/// and so do the time cells, which must bring an Ei down to an hw before hw.lu can compare
		/// the two.
		/// </summary>
		private static hw ToTime(Ei date) {
			hw time = hw.j(date.Z() , date.Lb() , date.LL() , date.Ly() );
			return time;
		}

		/// <summary>
		/// Turns the item's kind ordinal into a lowercase name for error messages. The tests
		/// compare against SU.U() at run time rather than against constants, so they follow
		/// whatever ordinals the SU fields receive.
		/// </summary>
		private static string TypeName(CFF item) {
			int index = item.II();
			string name;
			if (index == CFY.SU.K .U ()) {
				name = "byte";
			}
			else if (index == CFY.SU .Y .U ()) {
				name = "short";
			}
			else if (index == CFY.SU .n .U ()) {
				name = "integer";
			}
			else if (index == CFY.SU .H .U ()) {
				name = "long";
			}
			else if (index == CFY.SU .w .U ()) {
				name = "float";
			}
			else if (index == CFY.SU .M .U ()) {
				name = "double";
			}
			else if (index == CFY.SU .q .U ()) {
				name = "string";
			}
			else if (index == CFY.SU .O .U ()) {
				name = "boolean";
			}
			else if (index == CFY.SU .V .U ()) {
				name = "date";
			}
			else if (index == CFY.SU .T .U ()) {
				name = "decimal";
			}
			else if (index == CFY.SU .S .U ()) {
				name = "binary";
			}
			else if (index == CFY.SU .B .U ()) {
				name = "time";
			}
			else {
				// Reached for kind C, which KindOf also assigns to non-null values of unmapped
				// types, so a stored System.Guid is reported by its CLR type name, System.Guid.
				name = item.Ij() .GetType().ToString();
			}
			return name;
		}

		/// <summary>
		/// The kind is derived before the value is stored, and both fields are written together, so
		/// II() and Ij() agree after every call. This path does not normalize: a System.DateTime
		/// passed here gets kind C rather than the Ei kind.
		/// </summary>
		private void Assign(object newValue) {
			kind = KindOf(newValue);
			stored = newValue;
		}

		/// <summary>
		/// Row or column index of this value in operations, from 0 for byte through 12 for null or
		/// unmapped values.
		/// </summary>
		public int II() {
			int index = kind .U ();
			return index;
		}

		/// <summary>
		/// Returns the stored reference itself, so for a byte[] value the caller receives the very
		/// array this object holds.
		/// </summary>
		public virtual object Ij() {
			object result = stored; 
			return result;
		}

		/// <summary>
		/// Replaces the value and recomputes its kind through Assign, without Normalize. For
		/// example, gV(5L) makes II() return 3, the long ordinal.
		/// </summary>
		public virtual void gV(object newValue) {
			Assign(newValue);
		}
		
		/// <summary>
		/// Empty in this class. The string-parsing cells and the date and time cells call gB on an
		/// operand with the value they just parsed or reduced, such as the int 42 parsed from "42".
		/// A subclass that overrides this virtual method can keep that result; here the operand
		/// stays as it was.
		/// </summary>
		public virtual void gB(object newValue) {
			
		}

		/// <summary>
		/// XORs the upper and lower 32 bits into one int. For example, 0x0000000100000002 folds to
		/// 1 ^ 2 = 3. Used to hash the long that Ei.a() returns.
		/// </summary>
		private static int FoldLong(long number) {
			int hash = (int) (number >> 32 ) ^ (int) number;
			return hash;
		}

		/// <summary>
		/// Every null value hashes to -1. An Ei hashes by folding its a() value, so two distinct Ei
		/// objects with equal a() hash alike. Any other value uses its own GetHashCode.
		/// </summary>
		public override int GetHashCode() {
			int hash = Ig() ? -1 :
				(stored is Ei) ? FoldLong((( Ei) stored) .a ()) : stored .GetHashCode ();
			return hash;
		}

		/// <summary>
		/// Equality means sV returns 0, so it follows the mixed-type rules: int 3 equals long 3
		/// through IntLongOperation, and "3" equals int 3 after parsing. Text that does not parse
		/// makes sV throw instead of returning false.
		/// </summary>
		public virtual bool L (CFF other, CEw context) {
			bool equal = sV (other, context) == 0;
			return equal;
		}

		/// <summary>
		/// True only when nothing is stored; KindOf then gave kind C.
		/// </summary>
		public virtual bool Ig() {
			bool isNull = stored == null;
			return isNull;
		}

		/// <summary>
		/// Ordering contract: two nulls compare as 0; a non-null this against a null other gives
		/// int.MaxValue; a null this against a non-null other gives -2147483647. That last value is
		/// int.MinValue + 1, so negating it yields int.MaxValue without overflow. A null reference
		/// for other counts as a null value. Only when both sides hold values is cell [this
		/// kind][other kind] asked to compare.
		/// </summary>
		public virtual int sV(CFF other, CEw context) {
			try {
				return ((other == null) || other .Ig ())
					? (Ig () ? 0 : int.MaxValue) : (Ig () ? -2147483647 :
					operations [II ()][ other . II ()] .Compare ( this ,  other ,  context ));
			}
			catch (Exception  error) {
				// Any failure inside the cell, such as a parse error or an invalid cast, is
				// rethrown with both type names and the cell's message, keeping the original as
				// the inner exception. The message names other's type first.
				string thisType = TypeName( this );
				string otherType = TypeName( other );
				string message = "Cannot compare data type of " + otherType +
					" to " + thisType + " [" + error .Message + "]";
				throw new Exception (message, error);
			}
		}

		/// <summary>
		/// Maps the boxed value to an SU by exact type tests, so a boxed int never matches the long
		/// test. Null and every unlisted type, such as char, sbyte, uint or System.DateTime, map to
		/// C. A non-null value of such a type is therefore dispatched through the all-default null
		/// row.
		/// </summary>
		private static SU KindOf(object candidate) {
			SU result ;
			if (candidate == null) {
				result = CFY.SU .C ;
			}
			else if (candidate is long ) {
				result = CFY.SU .H ;
			}
			else if (candidate is int ) {
				result = CFY.SU .n ;
			}
			else if (candidate is double ) {
				result = CFY.SU .M ;
			}
			else if (candidate is float ) {
				result = CFY.SU .w ;
			}
			else if (candidate is bool ) {
				result = CFY.SU .O ;
			}
			else if (candidate is string) {
				result = CFY.SU .q ;
			}
			else if (candidate is Ei) {
				result = CFY.SU .V ;
			}
			else if (candidate is short ) {
				result = CFY.SU .Y ;
			}
			else if (candidate is byte ) {
				result = CFY.SU .K ;
			}
			else if (candidate is decimal ) {
				result = CFY.SU .T ;
			}
			else if (candidate is byte[] ) {
				result = CFY.SU .S ;
			}
			else if (candidate is hw ) {
				result = CFY.SU .B ;
			}
			else {
				result = CFY.SU .C ;
			}
			return result;
		}

		/// <summary>
		/// Addition. If either side is null, the result is a new null-valued CFC. Otherwise cell
		/// [left kind][right kind] computes the sum, which is wrapped as it is. Cells without
		/// addition return null and so also give a null-valued result, while the numeric and string
		/// cells paired with boolean throw. For int 2 plus string "3", IntStringOperation returns
		/// the int 5.
		/// </summary>
		public static CFF C(CFF left, CFF right, CEw context) {
			CFF result = left .Ig () || right .Ig () ?
				new CFC((object) null) :
				 new CFC (operations[left .II ()][ right .II ()] .Add (left, right , context));
			return result;
		}

		/// <summary>
		/// Subtraction follows the same null rule as C. Not every cell returns a difference: the Ei
		/// cell returns -1, 0 or 1, and the time, byte[] and default cells return their Compare
		/// result. S on two Ei values is therefore an ordering, not a span.
		/// </summary>
		public static CFF S (CFF left, CFF right, CEw context) {
			CFF result = left .Ig () || right .Ig () ? new CFC((object) null) :
				 new CFC (operations[left .II ()][ right .II ()] .Subtract (left, right , context));
			return result;
		}

		/// <summary>
		/// Divides a numeric value by a long. Byte, short, int, long, float and double inputs give
		/// a double, and decimal input stays decimal. A null item, null value, zero divisor or
		/// non-numeric value gives CFR.t. The zero check means neither a decimal
		/// DivideByZeroException nor a double infinity can come out of here.
		/// </summary>
		public static CFF J(CFF item, long divisor) {
			CFF result;
			if ((item == null) || item .Ig () || (divisor == 0L)) {
				result = CFR.t ;
			}
			else {
				object raw = item .Ij ();
				if (raw is float ) {
					result = new CFC (((double ) (float ) raw) / divisor);
				}
				else if (raw is double ) {
					result = new CFC ((( double ) raw) / divisor);
				}
				else if (raw is short ) {
					result = new CFC ((double )(short ) raw / (double) divisor);
				}
				else if (raw is int ) {
					// The divisor is cast to double before dividing, so int 7 divided by 2 gives
					// 3.5, not the integer 3.
					result = new CFC ((( int ) raw) / (double) divisor);
				}
				else if (raw is long ) {
					result = new CFC (((long ) raw) / (double) divisor);
				}
				else if (raw is byte ) {
					result = new CFC (((byte ) raw) / (double) divisor);
				}
				else if (raw is decimal ) {
					// Decimal division keeps decimal precision: 1m divided by 3 gives
					// 0.3333333333333333333333333333 rather than a double.
					result = new CFC ((((decimal ) raw) / (decimal) divisor));
				}
				else {
					result = CFR.t ;
				}
			}
			return result;
		}

		/// <summary>
		/// Returns one of the shared Defaults values for a type code. Within this class, N uses
		/// only the kind of the returned value. Code 2 is tested twice, and the branch that also
		/// requires context.Vz() must come first or it could never be reached. Codes 7 and 21 both
		/// give DecimalZero, codes 5, 6 and 17 all give CurrentDate, and any code not listed gives
		/// NullValue.
		/// </summary>
		public static CFF Q(int sqlType, CEw context) {
			CFF result;
			if ((sqlType == 2) && context.Vz ()) {
				result = CFY.Defaults .MidnightTime ;
			}
			else if (sqlType == 2) {
				result = CFY.Defaults .ByteZero ;
			}
			else if (sqlType == 16) {
				result = CFY.Defaults .EmptyString ;
			}
			else if (sqlType == 11) {
				result = CFY.Defaults .IntZero ;
			}
			else if (sqlType == 12) {
				result = CFY.Defaults .LongZero ;
			}
			else if (sqlType == 10) {
				result = CFY.Defaults .ShortZero ;
			}
			else if (sqlType == 3) {
				result = CFY.Defaults .TrueValue ;
			}
			else if (sqlType == 15) {
				result = CFY.Defaults .FloatZero ;
			}
			else if (sqlType == 8) {
				result = CFY.Defaults .DoubleZero ;
			}
			else if ((sqlType == 7) || (sqlType == 21)) {
				result = CFY.Defaults .DecimalZero ;
			}
			else if (sqlType == 6) {
				result = CFY.Defaults .CurrentDate ;
			}
			else if (sqlType == 5) {
				result = CFY.Defaults .CurrentDate ;
			}
			else if (sqlType == 17) {
				result = CFY.Defaults .CurrentDate ;
			}
			else if (sqlType == 1) {
				result = CFY.Defaults .SingleByte ;
			}
			else {
				result = CFY.Defaults .NullValue ;
			}
			return result;
		}

		/// <summary>
		/// Converts item toward the kind whose ordinal is targetKind by calling Convert on cell
		/// [item kind][targetKind]. A null reference or null value comes back unchanged. Many cells
		/// return the item as it is, such as the same-kind numeric cells and the reversed numeric
		/// pairs, so the result need not have the target kind. A float converted toward the short
		/// column stays a float.
		/// </summary>
		public static CFF e(CFF item, int targetKind, int sqlType, CEw context) {
			try {
				// A targetKind outside 0 to 12 fails on the array index, and the catch below wraps
				// that like any other failure.
				return ((item == null) || item .Ig ()) ? item : operations[ item . II ()][ targetKind ] .Convert (
					item , sqlType , context );
			}
			catch (Exception  error) {
				// Only the source type is named, because the target here is just an index.
				string typeName = TypeName (item);
				string message = "Cannot convert value of type " +
					typeName + " [" + error .Message + "]" ;
				throw new Exception (message, error);
			}
		}

		/// <summary>
		/// Converts toward the kind of Q's default for sqlType. The target column is whatever II()
		/// reports for that default. If it reports the int ordinal 2, a string item goes to
		/// operations[6][2], StringIntOperation, which parses "42" into a new value holding the int
		/// 42. If it reports the string ordinal 6, an int item reaches IntStringOperation.Convert
		/// and comes back unchanged.
		/// </summary>
		public static CFF N(CFF item, int sqlType, CEw context) {
			CFF result = e (item, Q (sqlType, context).II (), sqlType, context);
			return result;
		}
				
		/// <summary>
		/// Contract for one table cell. left has the row kind and right the column kind, and the
		/// methods cast Ij() straight to those CLR types, so a cell must only be reached with
		/// values of its own kinds. For Convert, item has the row kind and the cell decides what it
		/// returns for the column kind. The type code is read only by StringDateOperation.Convert.
		/// </summary>
		abstract class Operation {
			public abstract object Add(CFF left, CFF right, CEw context);
			public abstract object Subtract(CFF left, CFF right, CEw context);
			public abstract int Compare(CFF left, CFF right, CEw context);
			public abstract CFF Convert(CFF item, int type, CEw context);
		}

		/// <summary>
		/// Fallback cell for pairs with no dedicated handler, and the base of the Ei, string and
		/// byte[] cells. It never converts and never adds; Subtract and Compare both order the two
		/// raw values when their CLR types are related.
		/// </summary>
		class DefaultOperation : CFY.Operation {

			/// <summary>
			/// Each cell class exposes one shared Instance. Subclasses hide it with new, so the
			/// table can name the singleton of the most derived class.
			/// </summary>
			public static DefaultOperation Instance = new DefaultOperation();

			/// <summary>
			/// Returning null makes C produce a null-valued result for any pair that reaches this
			/// cell.
			/// </summary>
			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			/// <summary>
			/// Requires one value's type to be assignable from the other's. A bool against a byte[]
			/// (cell [7][10]) throws, while two values of the same unmapped type are compared.
			/// IComparable values use CompareTo; anything else is ordered by the difference of the
			/// two hash codes, not by content. Both values must be non-null, which sV and C
			/// guarantee before dispatch.
			/// </summary>
			private int CompareObjects(CFF left, CFF right) {
				object leftValue = left .Ij ();
				object rightValue = right .Ij ();
				if (!(leftValue .GetType ().IsAssignableFrom (rightValue .GetType ()) ||
					rightValue .GetType ().IsAssignableFrom (leftValue .GetType ()))) {
					string leftType = CFY.TypeName(left);
					string rightType = CFY.TypeName(right);
					throw new Exception("Impossible to cast type of " +
						leftType + " to " + rightType + " for value '" + leftValue .ToString () + "'");
				}
				int result;
				if ((leftValue is IComparable) && (rightValue is IComparable)) {
					result = (( IComparable) leftValue) .CompareTo (rightValue);
				}
				else {
					result = leftValue .GetHashCode () - rightValue .GetHashCode ();
				}
				return result;
			}

			/// <summary>
			/// Returns the comparison as a boxed int rather than a difference, so S on such a pair
			/// reports an ordering.
			/// </summary>
			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = CompareObjects(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = CompareObjects(left, right);
				return result;
			}

			/// <summary>
			/// Leaves the item as it is; converting a bool toward the Ei column, for instance,
			/// returns the bool.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Cell for two Ei values, and the base of the two string/Ei cells. It orders dates by the
		/// long from a() and can parse a string operand into an Ei through the context. Add is
		/// inherited from DefaultOperation and returns null, so two dates cannot be added.
		/// </summary>
		class DateOperation : DefaultOperation {

			public static new DateOperation Instance = new DateOperation();

			/// <summary>
			/// Returns exactly -1, 0 or 1 from the two longs instead of subtracting them, because a
			/// long difference cast to int could lose its sign for values far apart.
			/// </summary>
			protected int CompareDates(Ei left, Ei right) {
				long leftTicks = left .a ();
				long rightTicks = right .a ();
				int result = leftTicks == rightTicks ? 0 : leftTicks > rightTicks ? 1 : -1;
				return result;
			}

			/// <summary>
			/// Gives the ordering, not an interval, so S on two Ei values yields -1, 0 or 1.
			/// </summary>
			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = CompareDates((Ei) left .Ij (), (Ei) right .Ij ());
				return result;
			}

			/// <summary>
			/// Formats the stored value with Convert.ToString, then has the parser obtained from
			/// context.EB(true) read it with the given type code. A null result becomes an
			/// exception, so callers never receive a null Ei.
			/// </summary>
			protected Ei ParseDate(CFF item, int type, CEw context) {
				object raw = item .Ij ();
				string text = System.Convert.ToString (raw);
				Ei date = (Ei) context .EB (true).w (text, type, 0);
				if (date == null) {
					throw new Exception ("Wrong date/time/timestamp literal.");
				}
				return date;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				Ei leftDate = (Ei) left .Ij ();
				Ei rightDate = (Ei) right .Ij ();
				int result = CompareDates (leftDate, rightDate);
				return result;
			}
		}

		sealed class StringDateOperation : DateOperation 
		{

			public static new StringDateOperation Instance = new StringDateOperation();

			/// <summary>
			/// left is the string and right the Ei. The string is parsed using right.Ip() as its
			/// type and handed back to left through gB before the two dates are compared.
			/// Unparsable text throws from ParseDate, and sV wraps that.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				Ei leftDate = ParseDate (left, right .Ip (), context);
				Ei rightDate = ( Ei) right .Ij ();
				left .gB (leftDate);
				int result = CompareDates (leftDate, rightDate);
				return result;
			}

			/// <summary>
			/// Parses the string with the caller's type code and returns the date in a new CFC; the
			/// item itself is not changed.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC (ParseDate (item, type, context));
				return result;
			}
		}

		sealed class DateStringOperation : DateOperation {

			public static new DateStringOperation Instance = new DateStringOperation();

			/// <summary>
			/// Mirror of StringDateOperation: the string on the right is parsed with left.Ip() and
			/// handed back to right through gB.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				Ei leftDate = ( Ei) left .Ij ();
				Ei rightDate = ParseDate (right, left .Ip (), context);
				right .gB (rightDate);
				int result = CompareDates (leftDate, rightDate);
				return result;
			}

			/// <summary>
			/// Converting an Ei toward the string column keeps the Ei; no text is produced.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Cell for two strings. Add concatenates, Compare uses one of two CNT helpers chosen by
		/// context.Bq(), and Convert produces text, lowercased when Bq() is true. Subtract is not
		/// overridden, so it falls back to DefaultOperation and uses string.CompareTo, which
		/// ignores Bq().
		/// </summary>
		sealed class StringOperation : DefaultOperation {

			public static new StringOperation Instance = new StringOperation();

			/// <summary>
			/// "ab" plus "cd" gives "abcd". Null strings never get here, because C returns a null
			/// result first when either side is null.
			/// </summary>
			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( string) left .Ij ()) + (( string) right .Ij ());
				return result;
			}

			/// <summary>
			/// context.Bq() chooses CNT.e; otherwise CNT.L is used. Both receive the two raw
			/// strings in the same order.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				int result = context .Bq () ? CNT .e (( string) left .Ij (), (( string) right .Ij ())) :
					CNT .L (( string) left .Ij () , (( string ) right .Ij ())) ;
				return result;
			}

			/// <summary>
			/// Reached from e for a string item going to the string column. When Bq() is true,
			/// "ABC" becomes "abc" through ToLower, which follows the current culture; otherwise
			/// the text is kept as it is.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				string text = System.Convert.ToString (item .Ij ());
				CFF result = new CFC((string) (context .Bq () ? text .ToLower () : text));
				return result;
			}
		}

		/// <summary>
		/// Cell for a short on the left and a float on the right. Arithmetic runs in float after
		/// the short is widened, and Compare returns -1, 0 or 1. FloatShortOperation derives from
		/// this class and swaps the operands.
		/// </summary>
		class ShortFloatOperation : Operation {

			public static ShortFloatOperation Instance = new ShortFloatOperation();

			float Difference(CFF left, CFF right) {
				float result = (( short ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( short ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( short ) left .Ij ();
				float rightValue = (( float) right .Ij ());
				// When the float is NaN, both tests are false and the result is -1. Through
				// FloatShortOperation, the same pair gives 1.
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			/// <summary>
			/// Widens the short to a float, so 12 becomes 12f. Every short value is exact in float.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((float) (( short) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Same pattern as ShortFloatOperation with an int on the left. Widening an int to float
		/// can round: 16777217 becomes 16777216f, so Compare reports 16777217 and 16777216f as
		/// equal, and Subtract gives 0f.
		/// </summary>
		class IntFloatOperation : Operation {

			public static IntFloatOperation Instance = new IntFloatOperation();

			float Difference(CFF left, CFF right) {
				float result = (( int ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( int ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( int ) left .Ij ();
				float rightValue = (( float) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((float) (( int) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Short on the left, double on the right. Every short is exact in double, so the short
		/// side loses nothing in arithmetic or comparison.
		/// </summary>
		class ShortDoubleOperation : Operation {

			public static ShortDoubleOperation Instance = new ShortDoubleOperation();

			double Difference(CFF left, CFF right) {
				double result = (( short ) left .Ij ()) - (( double ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( short ) left .Ij ()) + (( double ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( short ) left .Ij ();
				double rightValue = (( double) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double) (( short) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Int on the left, double on the right. Every int is exact as a double, so Compare is
		/// exact on the int side.
		/// </summary>
		class IntDoubleOperation : Operation {

			public static IntDoubleOperation Instance = new IntDoubleOperation();

			double Difference(CFF left, CFF right) {
				double result = (( int ) left .Ij ()) - (( double ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( int ) left .Ij ()) + (( double ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( int ) left .Ij ();
				double rightValue = (( double) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double) (( int) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Base of every numeric/boolean and string/boolean cell. Add and Subtract always throw a
		/// cast error, and subclasses supply only Compare and Convert.
		/// </summary>
		abstract class BooleanMismatchOperation : Operation {
			/// <summary>
			/// Always throws. The message quotes left's value, for example "Cannot cast data type
			/// of short to boolean for value '5'".
			/// </summary>
			private void ThrowCastError(CFF left, CFF right) {
				string leftType = TypeName (left);
				string rightType = TypeName (right);
				throw new Exception ("Cannot cast data type of " +
					leftType + " to " + rightType + " for value '" + left .Ij ()
					.ToString () + "'");
			}

			public override object Add(CFF left, CFF right, CEw context) {
				ThrowCastError (left, right);
				object result = null;
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				ThrowCastError (left, right);
				object result = null;
				return result;
			}
		}

		class ShortBooleanOperation : BooleanMismatchOperation {

			public static ShortBooleanOperation Instance = new ShortBooleanOperation();

			/// <summary>
			/// Any non-zero short counts as 1, and the bool is 1 or 0, so the result is -1, 0 or 1.
			/// For example, 5 against true gives 1 - 1 = 0, and 0 against true gives -1.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				int result = ((((short ) left .Ij ()) == 0) ? 0 : 1) -
					( (( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			/// <summary>
			/// Only exactly 1 converts to true. The short 5 converts to false, even though Compare
			/// treats 5 as equal to true.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( short) item .Ij ()) == 1));
				return result;
			}
		}

		class IntBooleanOperation : BooleanMismatchOperation {

			public static IntBooleanOperation Instance = new IntBooleanOperation();

			/// <summary>
			/// Same rule as ShortBooleanOperation: a non-zero int counts as 1, so -3 against false
			/// gives 1.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				int result = ((((int ) left .Ij ()) == 0) ? 0 : 1) -
					((( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			/// <summary>
			/// Only 1 becomes true; 0, 2 and -1 all become false.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( int) item .Ij ()) == 1));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, short on the right. Compare swaps the operands into
		/// ShortBooleanOperation and negates, so true against 0 gives -(0 - 1) = 1. Add and
		/// Subtract are inherited and throw, and Convert keeps the bool.
		/// </summary>
		sealed class BooleanShortOperation : ShortBooleanOperation { 

			public static new BooleanShortOperation Instance = new BooleanShortOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, int on the right. Same swap-and-negate scheme over
		/// IntBooleanOperation.
		/// </summary>
		sealed class BooleanIntOperation : IntBooleanOperation 
		{ 

			public static new BooleanIntOperation Instance = new BooleanIntOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Long on the left, bool on the right. Any non-zero long counts as 1 in Compare, while
		/// Convert gives true only for 1L.
		/// </summary>
		class LongBooleanOperation : BooleanMismatchOperation {

			public static LongBooleanOperation Instance = new LongBooleanOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = ((( long) left .Ij ()) == 0L ? 0 : 1) -
					((( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( long) item .Ij ()) == 1L));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, long on the right. Compare negates LongBooleanOperation with the
		/// operands swapped, and Convert keeps the bool.
		/// </summary>
		sealed class BooleanLongOperation : LongBooleanOperation { 

			public static new BooleanLongOperation Instance = new BooleanLongOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		class FloatBooleanOperation : BooleanMismatchOperation {

			public static FloatBooleanOperation Instance = new FloatBooleanOperation();

			/// <summary>
			/// NaN is not equal to 0f, so it counts as 1 here and compares equal to true. 0.5f also
			/// compares equal to true but converts to false, because Convert tests for exactly 1f.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				int result = ((((float ) left .Ij ()) == 0f) ? 0 : 1) -
					((( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( float) item .Ij ()) == 1f));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, float on the right. Compare is the negated swap into
		/// FloatBooleanOperation.
		/// </summary>
		sealed class BooleanFloatOperation : FloatBooleanOperation { 

			public static new BooleanFloatOperation Instance = new BooleanFloatOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		class DoubleBooleanOperation : BooleanMismatchOperation {

			public static DoubleBooleanOperation Instance = new DoubleBooleanOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				// Same 0/1 rule as the float cell: any double other than 0, NaN included, counts
				// as true in Compare.
				int result = ((((double ) left .Ij ()) == 0D ? 0 : 1) -
					((( bool) right .Ij ()) ? 1 : 0));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( double) item .Ij ()) == 1D));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, double on the right. Compare is the negated swap into
		/// DoubleBooleanOperation, and Convert keeps the bool.
		/// </summary>
		sealed class BooleanDoubleOperation : DoubleBooleanOperation { 

			public static new BooleanDoubleOperation Instance = new BooleanDoubleOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// String on the left, bool on the right. The text must match one of six literals through
		/// CNT.v; otherwise the cell throws a cast error.
		/// </summary>
		class StringBooleanOperation : BooleanMismatchOperation {

			public static StringBooleanOperation Instance = new StringBooleanOperation();

			/// <summary>
			/// Returns true for a match with "true", "t" or "1", and false for "false", "f" or "0".
			/// For any other text it calls the inherited Subtract, which throws. right is used only
			/// for that error message.
			/// </summary>
			bool ParseBoolean(CFF left, CFF right, CEw context) {
				string text = (( string) left .Ij ());
				bool isTrue = CNT .v (text, "true") || CNT .v (text, "t") || CNT .v (text, "1");
				bool result;
				if (!isTrue) {
					bool isFalse = CNT .v (text, "false") || CNT .v (text, "f") || CNT .v (text, "0");
					if (!isFalse) {
						// This is BooleanMismatchOperation.Subtract, which always throws, so
						// control does not come back here for unrecognized text.
						base .Subtract (left, right, context);
					}
				}
				result = isTrue;
				return  result; 
			}

			/// <summary>
			/// Hands the parsed bool back to the string operand through gB, then compares as 0/1
			/// numbers: "t" against false gives 1.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				bool parsed = ParseBoolean (left, right, context);
				left .gB (parsed);
				int result = (parsed ? 1 : 0) - ((( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			/// <summary>
			/// item is passed as both operands, so an error for bad text names the string type on
			/// both sides of the message.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) (ParseBoolean (item, item, context)));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, string on the right. Compare negates StringBooleanOperation with the
		/// operands swapped, so the string is still the operand parsed and handed back. Convert
		/// keeps the bool.
		/// </summary>
		sealed class BooleanStringOperation : StringBooleanOperation { 

			public static new BooleanStringOperation Instance = new BooleanStringOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Short on the left, string on the right. The string is parsed as a short and handed back
		/// through gB, and arithmetic then runs in int. Compare returns the raw difference, so 5
		/// against "3" gives 2. That difference cannot overflow, because both sides fit in a short.
		/// </summary>
		class ShortStringOperation : Operation {

			public static ShortStringOperation Instance = new ShortStringOperation();

			int Difference(CFF left, CFF right) {
				int result = (( short ) left .Ij ()) - ParseShort(right);
				return result;
			}

			/// <summary>
			/// short.Parse reads the text with the current culture and default integer style. Text
			/// outside the short range, such as "40000", fails. The error is rethrown with the text
			/// and the parser's message, but without the original as an inner exception.
			/// </summary>
			protected short ParseShort(CFF item) {
				try {
					short parsed = short .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Error parsing '" + item .Ij () +
						"' as short: " + error.Message);
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				// The sum is an int, because C# promotes short + short to int, so 32767 plus "1"
				// gives 32768.
				object result = (( short ) left .Ij ()) + ParseShort(right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			/// <summary>
			/// Converting a short toward the string column keeps the short.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = Difference(left, right);
				return result;
			}
		}

		/// <summary>
		/// Int on the left, string on the right, with the parsed int handed back through gB. Unlike
		/// the short cell, Compare returns -1, 0 or 1, because an int difference can overflow for
		/// values far apart.
		/// </summary>
		class IntStringOperation : Operation {

			public static IntStringOperation Instance = new IntStringOperation();

			int Difference(CFF left, CFF right) {
				int result = (( int ) left .Ij ()) - ParseInt(right);
				return result;
			}

			/// <summary>
			/// Same parse-and-hand-back scheme as ParseShort, over the full int range; "3000000000"
			/// fails.
			/// </summary>
			protected int ParseInt(CFF item) {
				try {
					int parsed = int .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Error parsing '" + item .Ij () +
						"' as integer: " + error.Message);
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( int ) left .Ij ()) + ParseInt(right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			/// <summary>
			/// Converting an int toward the string column keeps the int.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int leftValue = ( int ) left .Ij ();
				int rightValue = ParseInt(right);
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}
		}

		/// <summary>
		/// String on the left, short on the right. Every method swaps into ShortStringOperation, so
		/// the string is still the operand that gets parsed and handed back. Subtract negates
		/// Compare rather than Subtract; because the base Compare is the raw difference, "10" minus
		/// 3 gives -(3 - 10) = 7.
		/// </summary>
		sealed class StringShortOperation : ShortStringOperation {

			public static new StringShortOperation Instance = new StringShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				// Parses the text into a new short value: "12" gives the short 12, and
				// out-of-range text throws.
				CFF result = new CFC((short)(ParseShort(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Reverse of IntStringOperation. "10" minus 3 runs as -(3 - 10) = 7, and Compare negates
		/// the base result of -1, 0 or 1.
		/// </summary>
		sealed class StringIntOperation : IntStringOperation {

			public static new StringIntOperation Instance = new StringIntOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( int) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				// Parses the text into a new int value; "007" gives 7.
				CFF result = new CFC((int)(ParseInt(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Long on the left, string on the right. The parsed long is handed back through gB, and
		/// Compare returns -1, 0 or 1, because a long difference does not fit in the int result.
		/// </summary>
		class LongStringOperation : Operation {

			public static LongStringOperation Instance = new LongStringOperation();

			long Difference(CFF left, CFF right) {
				long result = (( long ) left .Ij ()) - ParseLong(right);
				return result;
			}

			/// <summary>
			/// Parses with long.Parse under the current culture and rethrows failures with the
			/// text, without an inner exception.
			/// </summary>
			protected long ParseLong(CFF item) {
				try {
					long parsed = long .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Error parsing '" + item .Ij () +
						"' as long: " + error.Message);
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( long ) left .Ij ()) + ParseLong (right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				long leftValue = ( long ) left .Ij ();
				long rightValue = ParseLong(right);
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}
		}

		/// <summary>
		/// Reverse of LongStringOperation through the same swap-and-negate scheme. Convert parses
		/// the text into a new long value.
		/// </summary>
		sealed class StringLongOperation : LongStringOperation {

			public static new StringLongOperation Instance = new StringLongOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( long) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((long)(ParseLong(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Float on the left, string on the right, with the parsed float handed back through gB.
		/// float.Parse follows the current culture, so whether "1.5" parses depends on that
		/// culture's decimal separator.
		/// </summary>
		class FloatStringOperation : Operation {

			public static FloatStringOperation Instance = new FloatStringOperation();

			float Difference(CFF left, CFF right) {
				float result = (( float ) left .Ij ()) - (float) ParseFloat(right);
				return result;
			}

			protected float ParseFloat(CFF item) {
				try {
					float parsed = float .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Error parsing '" + item .Ij () +
						"' as float: " + error.Message);
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( float ) left .Ij ()) + ParseFloat (right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( float ) left .Ij ();
				float rightValue = (float) ParseFloat(right);
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}
		}

		/// <summary>
		/// Reverse of FloatStringOperation. Convert parses the text into a new float value.
		/// </summary>
		sealed class StringFloatOperation : FloatStringOperation { 

			public static new StringFloatOperation Instance = new StringFloatOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - ((( float ) base .Subtract (right, left, context)));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((float)(ParseFloat(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Double on the left, string on the right, with the parsed double handed back through gB.
		/// Compare returns -1 when either side is NaN.
		/// </summary>
		class DoubleStringOperation : Operation {

			public static DoubleStringOperation Instance = new DoubleStringOperation();

			double Difference(CFF left, CFF right) {
				double result = (( double ) left .Ij ()) - ParseDouble(right);
				return result;
			}

			/// <summary>
			/// Parses with double.Parse under the current culture and rethrows failures with the
			/// text, without an inner exception.
			/// </summary>
			protected double ParseDouble(CFF item) {
				try {
					double parsed = double .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Error parsing '" + item .Ij () +
						"' as double: " + error.Message);
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( double ) left .Ij ()) + ParseDouble(right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( double ) left .Ij ();
				double rightValue = ParseDouble(right);
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}
		}

		/// <summary>
		/// Reverse of DoubleStringOperation. Convert parses the text into a new double value.
		/// </summary>
		sealed class StringDoubleOperation : DoubleStringOperation { 

			public static new StringDoubleOperation Instance = new StringDoubleOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - ((( double) base .Subtract (right, left, context)));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double)(ParseDouble(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Long on the left, float on the right. The long is widened to float, so large values
		/// round: 16777217L and 16777216f compare equal.
		/// </summary>
		class LongFloatOperation : Operation {

			public static LongFloatOperation Instance = new LongFloatOperation();

			float Difference(CFF left, CFF right) {
				float result = (( long ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( long ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( long ) left .Ij ();
				float rightValue = (( float) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((float) (( long) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Long on the left, double on the right. Longs are exact in double only up to 2 to the
		/// 53rd, so 9007199254740993L compares equal to 9007199254740992.0.
		/// </summary>
		class LongDoubleOperation : Operation {

			public static LongDoubleOperation Instance = new LongDoubleOperation();

			double Difference(CFF left, CFF right) {
				double result = (( long ) left .Ij ()) - (( double ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( long ) left .Ij ()) + (( double ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( long ) left .Ij ();
				double rightValue = (( double) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double) (( long) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Two shorts. Add returns an int, because C# widens both operands. Compare returns the raw
		/// difference, which always fits in int: 300 against -200 gives 500.
		/// </summary>
		sealed class ShortShortOperation : Operation { 

			public static ShortShortOperation Instance = new ShortShortOperation();

			int Difference(CFF left, CFF right) {
				int result = (( short ) left .Ij ()) - (( short ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( short ) left .Ij ()) + (( short ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Compare does not reuse Difference, because an int difference can overflow. int.MaxValue
		/// against -1 has no valid int difference, yet Compare still returns 1.
		/// </summary>
		sealed class IntIntOperation : Operation { 

			public static IntIntOperation Instance = new IntIntOperation();

			int Difference (CFF left, CFF right) {
				int result = (( int ) left .Ij ()) - (( int ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( int ) left .Ij ()) + (( int ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference (left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int leftValue = ( int ) left .Ij ();
				int rightValue = (( int ) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Short on the left, int on the right, with the short widened for every operation. Convert
		/// widens the short into a new int value.
		/// </summary>
		class ShortIntOperation : Operation {

			public static ShortIntOperation Instance = new ShortIntOperation();

			int Difference(CFF left, CFF right) {
				int result = (( short ) left .Ij ()) - (( int ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( short ) left .Ij ()) + (( int ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int leftValue = ( short ) left .Ij ();
				int rightValue = (( int) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((int) (( short) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Short on the left, long on the right. The short is widened to long, and Convert yields a
		/// new long value.
		/// </summary>
		class ShortLongOperation : Operation {

			public static ShortLongOperation Instance = new ShortLongOperation();

			long Difference(CFF left, CFF right) {
				long result = (( short ) left .Ij ()) - (( long ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( short ) left .Ij ()) + (( long ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				long leftValue = ( short ) left .Ij ();
				long rightValue = (( long) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((long) (( short) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Int on the left, short on the right, swapped into ShortIntOperation: 10 minus 3 runs as
		/// -(3 - 10) = 7. Convert keeps the int.
		/// </summary>
		sealed class IntShortOperation : ShortIntOperation { 

			public static new IntShortOperation Instance = new IntShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( int) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Int on the left, long on the right, computed in long. Convert widens the int into a new
		/// long value.
		/// </summary>
		class IntLongOperation : Operation {

			public static IntLongOperation Instance = new IntLongOperation();

			long Difference(CFF left, CFF right) {
				long result = (( int ) left .Ij ()) - (( long ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( int ) left .Ij ()) + (( long ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				long leftValue = ( int ) left .Ij ();
				long rightValue = (( long ) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((long) (( int) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Long on the left, short on the right, swapped into ShortLongOperation. The base Subtract
		/// returns a boxed long, which is why the cast here is to long.
		/// </summary>
		sealed class LongShortOperation : ShortLongOperation 
		{
			public static new LongShortOperation Instance = new LongShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( long) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Long on the left, int on the right, swapped into IntLongOperation. Convert keeps the
		/// long.
		/// </summary>
		sealed class LongIntOperation : IntLongOperation { 

			public static new LongIntOperation Instance = new LongIntOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( long) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Two longs. Compare returns -1, 0 or 1, because a long difference cannot be returned as
		/// an int without risking its sign.
		/// </summary>
		sealed class LongLongOperation : Operation { 

			public static LongLongOperation Instance = new LongLongOperation();

			long Difference(CFF left, CFF right) {
				long result = (( long ) left .Ij ()) - (( long ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( long ) left .Ij ()) + (( long ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				long leftValue = ( long ) left .Ij ();
				long rightValue = (( long ) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Float on the left, short on the right, swapped into ShortFloatOperation. The base
		/// Subtract returns a boxed float, so the cast here is to float.
		/// </summary>
		sealed class FloatShortOperation : ShortFloatOperation { 

			public static new FloatShortOperation Instance = new FloatShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( float) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Float on the left, int on the right, swapped into IntFloatOperation. It shares the same
		/// float rounding for large ints.
		/// </summary>
		sealed class FloatIntOperation : IntFloatOperation { 

			public static new FloatIntOperation Instance = new FloatIntOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( float) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Double on the left, short on the right, swapped into ShortDoubleOperation. Convert keeps
		/// the double.
		/// </summary>
		sealed class DoubleShortOperation : ShortDoubleOperation { 

			public static new DoubleShortOperation Instance = new DoubleShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( double) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Double on the left, int on the right, swapped into IntDoubleOperation. Convert keeps the
		/// double.
		/// </summary>
		sealed class DoubleIntOperation : IntDoubleOperation { 

			public static new DoubleIntOperation Instance = new DoubleIntOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( double) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Float on the left, long on the right, swapped into LongFloatOperation. The long is still
		/// the side widened to float.
		/// </summary>
		sealed class FloatLongOperation : LongFloatOperation { 

			public static new FloatLongOperation Instance = new FloatLongOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( float) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Double on the left, long on the right, swapped into LongDoubleOperation. Convert keeps
		/// the double.
		/// </summary>
		sealed class DoubleLongOperation : LongDoubleOperation { 

			public static new DoubleLongOperation Instance = new DoubleLongOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( double) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Two floats. A NaN on either side gives -1, even against another NaN, because both tests
		/// fail.
		/// </summary>
		sealed class FloatFloatOperation : Operation { 

			public static FloatFloatOperation Instance = new FloatFloatOperation();

			float Difference(CFF left, CFF right) {
				float result = (( float ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( float ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( float ) left .Ij ();
				float rightValue = (( float ) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Double on the left, float on the right, with the float widened exactly. Since 0.1f
		/// widened is about 0.100000001490116, Compare of 0.1 against 0.1f gives -1.
		/// </summary>
		class DoubleFloatOperation : Operation {

			public static DoubleFloatOperation Instance = new DoubleFloatOperation();

			double Difference(CFF left, CFF right) {
				double result = (( double ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( double ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( double ) left .Ij ();
				double rightValue = (( float) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			/// <summary>
			/// Converting a double toward the float column keeps the double.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Reverse of DoubleFloatOperation. Unlike the other reversed cells, its Convert widens the
		/// float into a new double value.
		/// </summary>
		sealed class FloatDoubleOperation : DoubleFloatOperation { 

			public static new FloatDoubleOperation Instance = new FloatDoubleOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( double) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double)((float) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Two doubles, compared with -1, 0 or 1; a NaN on either side gives -1.
		/// </summary>
		sealed class DoubleDoubleOperation : Operation { 

			public static DoubleDoubleOperation Instance = new DoubleDoubleOperation();

			double Difference(CFF left, CFF right) {
				double result = (( double ) left .Ij ()) - (( double ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( double ) left .Ij ()) + (( double ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( double ) left .Ij ();
				double rightValue = (( double ) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Two decimals with exact decimal arithmetic, compared by decimal.CompareTo. Add or
		/// Subtract beyond the decimal range throws OverflowException. This class is the base of
		/// every decimal cell.
		/// </summary>
		class DecimalOperation : Operation {

			public static DecimalOperation Instance = new DecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + (( decimal ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - (( decimal ) right .Ij ());
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = ( decimal ) right .Ij ();
				int result = leftValue .CompareTo (rightValue);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, long on the right. Every long fits exactly in decimal, so this cell
		/// never rounds. Convert keeps the decimal.
		/// </summary>
		class DecimalLongOperation : DecimalOperation { 

			public static new DecimalLongOperation Instance = new DecimalLongOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((long) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((long) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((long) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalLongOperation. Convert turns the long into a decimal of the same
		/// value, so 5L becomes 5m.
		/// </summary>
		sealed class LongDecimalOperation : DecimalLongOperation { 

			public static new LongDecimalOperation Instance = new LongDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)((long) item .Ij ()));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, short on the right. The short is widened exactly. Convert keeps the
		/// decimal.
		/// </summary>
		class DecimalShortOperation : DecimalOperation { 

			public static new DecimalShortOperation Instance = new DecimalShortOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((short) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((short) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((short) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, int on the right. The int is widened exactly. Convert keeps the
		/// decimal.
		/// </summary>
		class DecimalIntOperation : DecimalOperation { 

			public static new DecimalIntOperation Instance = new DecimalIntOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((int) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((int) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((int) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalShortOperation. Convert yields a new decimal equal to the short.
		/// </summary>
		sealed class ShortDecimalOperation : DecimalShortOperation { 

			public static new ShortDecimalOperation Instance = new ShortDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)((short) item .Ij ()));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalIntOperation. Convert yields a new decimal equal to the int.
		/// </summary>
		sealed class IntDecimalOperation : DecimalIntOperation { 

			public static new IntDecimalOperation Instance = new IntDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)((int) item .Ij ()));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// The float goes through new decimal(float), which keeps about seven significant digits,
		/// so 0.1f compares equal to 0.1m. NaN, infinity or a magnitude beyond the decimal range
		/// throws OverflowException.
		/// </summary>
		class DecimalFloatOperation : DecimalOperation { 

			public static new DecimalFloatOperation Instance = new DecimalFloatOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((float) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((float) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((float) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalFloatOperation. Convert applies the same seven-digit float-to-decimal
		/// rule.
		/// </summary>
		sealed class FloatDecimalOperation : DecimalFloatOperation { 

			public static new FloatDecimalOperation Instance = new FloatDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)((float) item .Ij ()));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// The double goes through new decimal(double), which keeps up to fifteen significant
		/// digits, so 0.1 compares equal to 0.1m. NaN and infinity throw OverflowException.
		/// </summary>
		class DecimalDoubleOperation : DecimalOperation { 

			public static new DecimalDoubleOperation Instance = new DecimalDoubleOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((double) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((double) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((double) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalDoubleOperation. Convert applies the same double-to-decimal rule.
		/// </summary>
		sealed class DoubleDecimalOperation : DecimalDoubleOperation { 

			public static new DoubleDecimalOperation Instance = new DoubleDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)((double) item .Ij ()));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, string on the right. The string is parsed with decimal.Parse under
		/// the current culture and handed back through gB.
		/// </summary>
		class DecimalStringOperation : DecimalOperation { 

			public static new DecimalStringOperation Instance = new DecimalStringOperation();

			/// <summary>
			/// Failures are rethrown with only the parser's message, neither quoting the text nor
			/// keeping an inner exception.
			/// </summary>
			protected decimal ParseDecimal(CFF item) {
				try {
					decimal parsed = decimal .Parse(item .Ij () .ToString ());
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Parsing error " + error .Message );
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + ParseDecimal(right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - ParseDecimal(right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = ParseDecimal(right);
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalStringOperation. Convert parses the text into a new decimal value.
		/// </summary>
		sealed class StringDecimalOperation : DecimalStringOperation { 

			public static new StringDecimalOperation Instance = new StringDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((decimal)(ParseDecimal(item)));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, bool on the right, compared as numbers with true as 1 and false as
		/// 0. So 0.5 against false gives 1, and against true gives -1.
		/// </summary>
		class DecimalBooleanOperation : BooleanMismatchOperation {

			public static DecimalBooleanOperation Instance = new DecimalBooleanOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ((decimal) left .Ij ());
				decimal rightValue = ((( bool) right .Ij ()) ? new decimal(1) : new decimal(0));
				int result = leftValue .CompareTo (rightValue);
				return result;
			}

			/// <summary>
			/// True only for a value equal to 1, such as 1.00; 2 and 0.5 give false.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				bool isOne = decimal .Compare((decimal) item .Ij (),
					 new decimal(1)) == 0;
				CFF result = new CFC(isOne);
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, decimal on the right. Compare negates DecimalBooleanOperation with the
		/// operands swapped, and Convert keeps the bool.
		/// </summary>
		sealed class BooleanDecimalOperation : DecimalBooleanOperation { 

			public static new BooleanDecimalOperation Instance = new BooleanDecimalOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Two bytes. Add returns an int, so 200 + 100 gives 300 rather than wrapping. Compare
		/// returns the raw difference, which lies between -255 and 255.
		/// </summary>
		sealed class ByteByteOperation : Operation {

			public static ByteByteOperation Instance = new ByteByteOperation();

			int Difference(CFF left, CFF right) {
				int result = (( byte ) left .Ij ()) - (( byte ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( byte ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, short on the right, widened to int. Compare returns the raw
		/// difference, which always fits. Convert widens the byte to a short.
		/// </summary>
		class ByteShortOperation : Operation { 

			public static ByteShortOperation Instance = new ByteShortOperation();

			int Difference(CFF left, CFF right) {
				int result = (( byte ) left .Ij ()) - (( short ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( short ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((short) ((byte) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, int on the right. Compare uses -1, 0 or 1, and Convert widens the byte
		/// into a new int.
		/// </summary>
		class ByteIntOperation : Operation { 

			public static ByteIntOperation Instance = new ByteIntOperation();

			int Difference(CFF left, CFF right) {
				int result = (( byte ) left .Ij ()) - (( int ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( int ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int leftValue = ( byte ) left .Ij ();
				int rightValue = (( int) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((int) ((byte) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, long on the right, computed in long. Convert widens the byte into a
		/// new long.
		/// </summary>
		class ByteLongOperation : Operation { 

			public static ByteLongOperation Instance = new ByteLongOperation();

			long Difference(CFF left, CFF right) {
				long result = (( byte ) left .Ij ()) - (( long ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( long ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				long leftValue = ( byte ) left .Ij ();
				long rightValue = (( long) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((long) ((byte) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, float on the right. Every byte is exact in float, and Convert yields a
		/// new float.
		/// </summary>
		class ByteFloatOperation : Operation { 

			public static ByteFloatOperation Instance = new ByteFloatOperation();

			float Difference(CFF left, CFF right) {
				float result = (( byte ) left .Ij ()) - (( float ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( float ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				float leftValue = ( byte ) left .Ij ();
				float rightValue = (( float) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((float) ((byte) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, double on the right. Convert yields a new double equal to the byte.
		/// </summary>
		class ByteDoubleOperation : Operation { 

			public static ByteDoubleOperation Instance = new ByteDoubleOperation();

			double Difference(CFF left, CFF right) {
				double result = (( byte ) left .Ij ()) - (( double ) right .Ij ());
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + (( double ) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				double leftValue = ( byte ) left .Ij ();
				double rightValue = (( double) right .Ij ());
				int result = leftValue == rightValue ? 0 : leftValue > rightValue ? 1 : -1;
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((double) ((byte) item .Ij ()));
				return result;
			}
		}

		/// <summary>
		/// Short on the left, byte on the right, swapped into ByteShortOperation: 10 minus 3 runs
		/// as -(3 - 10) = 7.
		/// </summary>
		sealed class ShortByteOperation : ByteShortOperation { 

			public static new ShortByteOperation Instance = new ShortByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( int) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Int on the left, byte on the right, swapped into ByteIntOperation. Convert keeps the
		/// int.
		/// </summary>
		sealed class IntByteOperation : ByteIntOperation { 

			public static new IntByteOperation Instance = new IntByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( int) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Long on the left, byte on the right, swapped into ByteLongOperation. The base Subtract
		/// returns a long.
		/// </summary>
		sealed class LongByteOperation : ByteLongOperation { 

			public static new LongByteOperation Instance = new LongByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( long) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Float on the left, byte on the right, swapped into ByteFloatOperation. Convert keeps the
		/// float.
		/// </summary>
		sealed class FloatByteOperation : ByteFloatOperation { 

			public static new FloatByteOperation Instance = new FloatByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( float) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Double on the left, byte on the right, swapped into ByteDoubleOperation. Convert keeps
		/// the double.
		/// </summary>
		sealed class DoubleByteOperation : ByteDoubleOperation { 

			public static new DoubleByteOperation Instance = new DoubleByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( double) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Decimal on the left, byte on the right. The byte is widened exactly. Convert keeps the
		/// decimal.
		/// </summary>
		class DecimalByteOperation : DecimalOperation {

			public static new DecimalByteOperation Instance = new DecimalByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) + new decimal((byte) right .Ij ());
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = (( decimal ) left .Ij ()) - new decimal((byte) right .Ij ());
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				decimal leftValue = ( decimal ) left .Ij ();
				decimal rightValue = new decimal((byte) right .Ij ());
				int result = leftValue .CompareTo (rightValue);
				return result;
			}
		}

		/// <summary>
		/// Reverse of DecimalByteOperation. Convert yields a new decimal equal to the byte.
		/// </summary>
		sealed class ByteDecimalOperation : DecimalByteOperation {

			public static new ByteDecimalOperation Instance = new ByteDecimalOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( decimal) base .Subtract (right, left, context));
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				decimal converted = new decimal((byte) item .Ij ());
				CFF result = new CFC(converted);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, string on the right. The parsed byte is handed back through gB, and
		/// Compare returns the raw difference.
		/// </summary>
		class ByteStringOperation : Operation {

			public static ByteStringOperation Instance = new ByteStringOperation();

			int Difference(CFF left, CFF right) {
				int result = (( byte ) left .Ij ()) - ParseByte(right);
				return result;
			}

			/// <summary>
			/// NumberStyles.Integer allows surrounding white space and a sign, but the value must
			/// still fall in 0 to 255, so "-1" and "256" throw.
			/// </summary>
			protected byte ParseByte(CFF item) {
				try {
					byte parsed = byte .Parse(item .Ij () .ToString (), NumberStyles.Integer);
					item .gB (parsed);
					return parsed;
				}
				catch (Exception error) {
					throw new Exception ("Parsing error " + error .Message );
				}
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = (( byte ) left .Ij ()) + ParseByte(right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = Difference(left, right);
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = Difference(left, right);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Reverse of ByteStringOperation. Convert parses the text into a new byte value.
		/// </summary>
		sealed class StringByteOperation : ByteStringOperation {

			public static new StringByteOperation Instance = new StringByteOperation();

			public override object Add(CFF left, CFF right, CEw context) {
				object result = base .Add (right, left, context);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = - (( int) base .Subtract (right, left, context));
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC(ParseByte(item));
				return result;
			}
		}

		/// <summary>
		/// Byte on the left, bool on the right, with 0/1 comparison. Unlike the other
		/// numeric/boolean cells, Convert treats any non-zero byte as true, so 5 converts to true.
		/// </summary>
		class ByteBooleanOperation : BooleanMismatchOperation {

			public static ByteBooleanOperation Instance = new ByteBooleanOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = ((((byte ) left .Ij ()) == 0) ? 0 : 1) -
					((( bool) right .Ij ()) ? 1 : 0);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC((bool) ((( byte) item .Ij ()) != 0));
				return result;
			}
		}

		/// <summary>
		/// Bool on the left, byte on the right. Compare negates ByteBooleanOperation with the
		/// operands swapped, and Convert keeps the bool.
		/// </summary>
		sealed class BooleanByteOperation : ByteBooleanOperation {

			public static new BooleanByteOperation Instance = new BooleanByteOperation();

			public override int Compare(CFF left, CFF right, CEw context) {
				int result = - base .Compare (right, left, context);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Cell for two byte arrays. Add is inherited and returns null, and Subtract returns the
		/// same value as Compare.
		/// </summary>
		sealed class BinaryOperation : DefaultOperation { 

			public static new BinaryOperation Instance = new BinaryOperation();

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			/// <summary>
			/// Arrays of different length are ordered by length alone: {9} against {1,2} gives 1 -
			/// 2 = -1. Arrays of equal length are compared byte by byte and give the first non-zero
			/// difference, so {1,2} against {1,5} gives -3, and two empty arrays give 0.
			/// </summary>
			public override int Compare(CFF left, CFF right, CEw context) {
				byte[] leftBytes = (( byte[]) left .Ij ());
				byte[] rightBytes = (( byte[]) right .Ij ());
				int leftLength = leftBytes .Length;
				int rightLength = rightBytes .Length;
				int difference, index, result;
				if (leftLength == rightLength) {
					 index = 0;
					 difference = 0;
					while ((difference == 0) && (index < leftLength)) {
						difference = leftBytes[index] - rightBytes[index];
						index++;
					}
					result = difference;
				}
				else {
					result = leftLength - rightLength;
				}
				return result;
			}

			/// <summary>
			/// Returns an int hash of the contents instead of the bytes. It starts at 1 and applies
			/// 31 * hash + byte for each byte, so {1,2} gives 31 * 1 + 1 = 32, then 31 * 32 + 2 =
			/// 994. Equal contents always give equal results.
			/// </summary>
			public override CFF Convert(CFF item, int type, CEw context) {
				byte[] bytes = (( byte[]) item .Ij ());
				int hash = 1;
				foreach (byte current in bytes) {
					hash = (31 * hash) + current;
				}
				CFF result = new CFC(hash);
				return result;
			}
		}

		/// <summary>
		/// Two hw values, ordered by hw.lu. Add returns null, so C yields a null result, and
		/// Subtract returns the ordering.
		/// </summary>
		sealed class TimeOperation : Operation { 

			public static TimeOperation Instance = new TimeOperation();

			int CompareTimes(hw left, hw right) {
				int result = left .lu (right);
				return result;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				hw leftTime = (( hw) left .Ij ());
				hw rightTime = (( hw) right .Ij ());
				int result = CompareTimes(leftTime, rightTime);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// hw on the left, string on the right. The string is parsed as a literal, reduced to an hw
		/// by ToTime, and handed back to the right operand through gB.
		/// </summary>
		class TimeStringOperation : Operation {

			public static TimeStringOperation Instance = new TimeStringOperation();

			/// <summary>
			/// Always parses with code 17, not with a caller-supplied code. A null result from the
			/// parser throws "Wrong time literal.".
			/// </summary>
			protected hw ParseTime(CFF item, CEw context) {
				object raw = item .Ij ();
				string text = System.Convert.ToString (raw);
				Ei date = ( Ei) context .EB (true).w (text, 17 , 0);
				hw time;
				if (date == null) {
					throw new Exception ("Wrong time literal.");
				}
				else {
					time = CFY.ToTime(date);
				}
				return time;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				hw leftTime = (( hw) left .Ij ());
				hw rightTime = ParseTime(right, context);
				right .gB (rightTime);
				int result = leftTime .lu (rightTime);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Reverse of TimeStringOperation: the string on the left is parsed and handed back through
		/// gB. Convert builds the value through the three-argument CFC constructor with 17 and
		/// false.
		/// </summary>
		sealed class StringTimeOperation : TimeStringOperation { 

			public static new StringTimeOperation Instance = new StringTimeOperation();

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				hw leftTime = ParseTime(left, context);
				hw rightTime = (hw) right .Ij ();
				left .gB (leftTime);
				int result = leftTime .lu (rightTime);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC(ParseTime(item, context), 17 , false);
				return result;
			}
		}

		/// <summary>
		/// hw on the left, Ei on the right. The Ei is reduced to an hw by ToTime before comparing,
		/// so only the four components ToTime copies take part. The reduced value is handed back to
		/// the right operand through gB.
		/// </summary>
		class TimeDateOperation : Operation {

			public static TimeDateOperation Instance = new TimeDateOperation();

			protected hw DateToTime(CFF item) {
				Ei date = (Ei) item .Ij ();
				hw time = CFY.ToTime(date);
				return time;
			}

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				hw leftTime = (( hw) left .Ij ());
				hw rightTime = DateToTime(right);
				right .gB (rightTime);
				int result = leftTime .lu (rightTime);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = item;
				return result;
			}
		}

		/// <summary>
		/// Ei on the left, hw on the right. The Ei is reduced to an hw and handed back to the left
		/// operand. Convert turns the Ei into an hw through the same three-argument CFC constructor
		/// that StringTimeOperation uses.
		/// </summary>
		sealed class DateTimeOperation : TimeDateOperation { 

			public static new DateTimeOperation Instance = new DateTimeOperation();

			public override object Subtract(CFF left, CFF right, CEw context) {
				object result = this.Compare (left, right, context);
				return result;
			}

			public override object Add(CFF left, CFF right, CEw context) {
				object result = null;
				return result;
			}

			public override int Compare(CFF left, CFF right, CEw context) {
				hw leftTime = DateToTime(left);
				hw rightTime = (hw) right .Ij ();
				left .gB (leftTime);
				int result = leftTime .lu (rightTime);
				return result;
			}

			public override CFF Convert(CFF item, int type, CEw context) {
				CFF result = new CFC(DateToTime(item), 17 , false);
				return result;
			}
		}

		/// <summary>
		/// Shared values created once, the first time any member of Defaults is touched. Q returns
		/// these same instances on every call, so all callers share them.
		/// </summary>
		sealed class Defaults { 

			public static CFF ByteZero;
			public static CFF ShortZero;
			public static CFF IntZero;
			public static CFF LongZero;
			public static CFF FloatZero;
			public static CFF DoubleZero;
			public static CFF EmptyString;
			public static CFF TrueValue;
			/// <summary>
			/// Filled once from DateTime.Now, so every later Q call for a date code gets the moment
			/// Defaults was first used, not the moment of the call.
			/// </summary>
			public static CFF CurrentDate;
			public static CFF DecimalZero;
			public static CFF SingleByte;
			public static CFF MidnightTime;
			public static CFF NullValue;

			static Defaults() {
				ByteZero = new CFC((byte) 0);
				ShortZero = new CFC((short) 0);
				IntZero = new CFC(0);
				LongZero = new CFC(0L);
				FloatZero = new CFC(0F);
				DoubleZero = new CFC(0D);
				EmptyString = new CFC("");
				TrueValue = new CFC(true);
				CurrentDate = new CFC(new Ei(System.DateTime .Now));
				DecimalZero = new CFC(new decimal(0));
				// A new byte array starts zeroed, so SingleByte holds one byte of value 0.
				byte[] bytes = new byte[1];
				SingleByte = new CFC(bytes);
				// Built from four zeros through the same hw.j factory that ToTime uses.
				MidnightTime = new CFC(hw .j(0 , 0 , 0 , 0));
				NullValue = new CFC((object) null);
			}
		}

		/// <summary>
		/// Closed set of value kinds. The private constructor gives them ordinals 0 to 12 in
		/// declaration order, and those ordinals index operations, so reordering or inserting a
		/// field requires the table rows and columns to be rebuilt to match.
		/// </summary>
		public sealed class SU : IComparable<SU> {
			
			/// <summary>
			/// Static initializers run in textual order, so counter is ready before K is created: K
			/// gets 0, Y gets 1, and so on through C at 12.
			/// </summary>
			private static int counter = 0;
			/// <summary>
			/// Position of this kind in declaration order, set once by the constructor.
			/// </summary>
			int ordinal = 0;

			// \brief byte
			public static SU K = new SU();
			// \brief short
			public static SU Y = new SU();
			// \brief int
			public static SU n = new SU();
			// \brief long
			public static SU H = new SU();
			// \brief float
			public static SU w = new SU();
			// \brief double
			public static SU M = new SU();
			// \brief string
			public static SU q = new SU();
			// \brief boolean
			public static SU O = new SU();
			// \brief Ei datetime timestamp time
			public static SU V = new SU();
			// \brief decimal numeric
			public static SU T = new SU();
			// \brief byte[]
			public static SU S = new SU();
			// \brief hw object
			public static SU B = new SU();
			// \brief null
			public static SU C = new SU();

			private SU() {
				ordinal = counter++;
			}

			// \brief Отримати унікальний номер типа
			public int U() {
				int result = ordinal;
				return result;
			}

			/// <summary>
			/// Orders kinds by ordinal. The difference is at most 12 in size, so it cannot
			/// overflow. A null other throws a NullReferenceException.
			/// </summary>
			public int CompareTo(SU other)
			{
				int result = ordinal - other .ordinal;
				return result;
			}
		}
	}
}
