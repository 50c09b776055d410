/*
 * Implements expression nodes for evaluating SQL-style queries row by row, along with the value,
 * row and cancellation types they use. CFS is the base for function expressions: it walks up a
 * parent chain, caches column metadata, tracks source objects by reference, and lets a fixed value
 * replace evaluation. CFa is an aggregate node. Once gn has bound its arguments, it picks an Sm
 * strategy, whose accumulator lives in a slot of a group row. qD must bind that slot before
 * per-row values go through gT, and gY then finalizes it. CFK combines two child values, CFw holds
 * a row with a combinable key, CFR and CFP are constant and three-valued boolean values, and CFB
 * is a flag checked to abort work.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using System.Xml.XPath;
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

	namespace rno220L {
		/// <summary>
		/// Value wrapper that carries a type code alongside the wrapped value; the one-argument
		/// constructor uses -99 and false.
		/// </summary>
		internal class CFC : CFY, CFF {
			private int typeCode;
			public CFC(Object value) : this(value, -99, false) {
			}
			public CFC(Object value, int code, bool flag) : base(value, flag) {
				typeCode = code;
			}
			public override int Ip() {
				int result = typeCode;
				return result;
			}
		}
		/// <summary>
		/// Base for function expressions: keeps the function name, the parent node, cached column
		/// metadata, a list of source objects and an optional fixed value that short-circuits
		/// evaluation.
		/// </summary>
		internal abstract class CFS : CFC, CFE, CFu {
			private CFE parent;
			private String name;
			private EvdeFen.Sql.ColumnInfo columnInfo;
			protected abstract EvdeFen.Sql.ColumnInfo sX(int index, int option);
			protected abstract CFF gT(CFj row);
			public abstract void sB(CFh oldChild, CFh newChild);
			public abstract YaZ<CFh> IB();
			public abstract bool IA();
			public abstract String IT();
			public abstract void gn(CYY context);
			public abstract CFF gY(CFj row);
			public abstract CFE[] Iz();
			public abstract int Iu();
			public abstract int IK();
			private YaZ<Object> sources = new YaZ<Object>();
			private CFF fixedValue = null;
			protected CFS(String functionName, CFE parentExpression) : base(null) {
				parent = parentExpression;
				name = functionName;
			}
			/// <summary>
			/// Compares two expressions by their IB children. It returns false when exactly one
			/// list is null, true when both are null, false when the counts differ, and otherwise
			/// compares each pair in order with sh.
			/// </summary>
			public static bool f(CFE first, CFE second, CYY context) {
				YaZ<CFh> firstChildren = first.IB();
				YaZ<CFh> secondChildren = second.IB();
				if (firstChildren == null ^ secondChildren == null) {
					return false;
				}
				if (firstChildren == null && secondChildren == null) {
					return true;
				}
				if (firstChildren.gm() != secondChildren.gm()) {
					return false;
				}
				for (int i = 0; i < firstChildren.gm(); i++) {
					CFh left = firstChildren.jh(i), right = secondChildren.jh(i);
					if (!left.sh(right, context)) {
						return false;
					}
				}
				return true;
			}
			/// <summary>
			/// Builds untyped metadata (type -99) where IT() supplies both the column name and
			/// alias, with null becoming "". IE() is the name and Im() the display name.
			/// </summary>
			protected EvdeFen.Sql.ColumnInfo M(int index) {
				String source = IT();
				if (source == null) {
					source = "";
				}
				EvdeFen.Sql.ColumnInfo info = new EvdeFen.Sql.MetaInfo(index, "", "", source, source, IE(), Im(), -99, 0, 0, 0, 0, false, false, false, true, true, false, false, null, null, null);
				return info;
			}
			public bool pq() {
				bool result = false;
				return result;
			}
			public bool pW() {
				bool result = false;
				return result;
			}
			public void gm(CFF value) {
				fixedValue = value;
			}
			public CFF pc() {
				CFF result = fixedValue;
				return result;
			}
			/// <summary>
			/// sX runs only on the first call, so the index and option of that first call decide
			/// the cached metadata. Each call still returns a fresh copy carrying the caller's
			/// index and the cached table and column names.
			/// </summary>
			public EvdeFen.Sql.ColumnInfo sA(int index, int option) {
				if (this.columnInfo == null) {
					this.columnInfo = sX(index, option);
				}
				EvdeFen.Sql.ColumnInfo info = EvdeFen.Sql.MetaInfo.CreateFrom(index, this.columnInfo.GetTableName(), this.columnInfo.GetTableAlias(), this.columnInfo.GetColumnName(), this.columnInfo.GetColumnAlias(), this.columnInfo);
				return info;
			}
			public String IE() {
				String result = name;
				return result;
			}
			public CFE IV() {
				CFE result = parent;
				return result;
			}
			/// <summary>
			/// Sources are kept in a list, so adding the same object twice needs two calls to y
			/// before gh stops matching it.
			/// </summary>
			public void gA(Object source) {
				sources.Add(source);
			}
			public void y(Object source) {
				sources.Remove(source);
			}
			/// <summary>
			/// Matches by reference (==), not Equals; a null source never matches.
			/// </summary>
			public bool gh(Object source) {
				if (source == null) {
					return false;
				}
				foreach (Object item in sources) {
					if (source == item) {
						return true;
					}
				}
				return false;
			}
			public bool gh(YaZ<Object> candidates) {
				if (candidates == null) {
					return false;
				}
				foreach (Object candidate in candidates) {
					if (this.gh(candidate)) {
						return true;
					}
				}
				return false;
			}
			/// <summary>
			/// Names must match under hi.MH before the children are compared structurally with f.
			/// </summary>
			public bool sh(CFE other, CYY context) {
				if (!hi.MH(IE(), other.IE())) {
					return false;
				}
				return f(this, other, context);
			}
			/// <summary>
			/// A value set through gm(CFF) replaces per-row evaluation until it is cleared with
			/// null.
			/// </summary>
			public CFF gR(CFj row) {
				if (fixedValue != null) {
					return fixedValue;
				}
				return this.gT(row);
			}
			public virtual void gD(int value) {
			}
			public virtual void gF(int value) {
			}
			public virtual String Im() {
				String result = IE();
				return result;
			}
			/// <summary>
			/// Each of these flags is false at the root and otherwise asks the parent, so a flag
			/// set anywhere up the chain applies to every descendant that does not override it.
			/// </summary>
			public virtual bool Ih() {
				bool result = IV() != null && IV().Ih();
				return result;
			}
			public virtual bool IX() {
				bool result = IV() != null && IV().IX();
				return result;
			}
			public virtual bool ID() {
				bool result = IV() != null && IV().ID();
				return result;
			}
			public virtual bool IF() {
				bool result = IV() != null && IV().IF();
				return result;
			}
			public virtual bool In() {
				bool result = IV() != null && IV().In();
				return result;
			}
			public virtual bool IR() {
				bool result = IV() != null && IV().IR();
				return result;
			}
			public virtual bool IY() {
				bool result = IV() != null && IV().IY();
				return result;
			}
			public virtual void gX(CEE value) {
			}
			public virtual void pl() {
			}
		}
		/// <summary>
		/// Aggregate function node. Only the first child is the aggregated argument; later children
		/// become extra arguments, which are evaluated per row and passed to the strategy.
		/// </summary>
		internal class CFa : CFS, CFN, CFh, CFE, CFu, CFF {
			private CFa.Sm aggregate;
			private EvdeFen.Sql.SqlFormulaColumn formulaColumn;
			private CFh argument;
			private YaZ<CFh> extraArguments;
			private int lowIndex;
			private int highIndex;
			private EvdeFen.Sql.ColumnInfo resultColumnInfo;
			private CFj groupRow;
			private bool isStar = false;
			/// <summary>
			/// Registers the formula column as a source, so gh(column) matches this node.
			/// </summary>
			public CFa(EvdeFen.Sql.SqlFormulaColumn column, CFE parentExpression) : base(column.GetColumnName(), parentExpression) {
				formulaColumn = column;
				gA(column);
			}
			/// <summary>
			/// Binds the strategy to slot index of the group row, loading or creating that slot's
			/// accumulator, and remembers the row for pj.
			/// </summary>
			public void qD(CFj row, int index, bool flag) {
				aggregate.o(row, index, flag);
				this.groupRow = row;
			}
			/// <summary>
			/// Strategy choice follows the function name. The first two branches accept a '*'
			/// argument; every later branch throws when the argument was '*'. A name that matches
			/// no branch gets PassThroughAggregate, which leaves the accumulator unchanged.
			/// </summary>
			protected virtual CFa.Sm sD(CFh source, CEw context) {
				EvdeFen.Sql.ColumnInfo sourceInfo = source.sA(-1, 0);
				CFa.Sm created;
				if (CNT.v(IE(), CCV.J)) {
					created = new CFa.CountAggregate(context);
				} else {
					if (CNT.v(IE(), CCV.C)) {
						created = new CFa.LongCountAggregate(context);
					} else {
						if (isStar) {
							throw new System.Exception("Aggregate function " + IE().ToUpper() + " cannot contain '*' argument");
						}
						if (CNT.v(IE(), CCV.m)) {
							created = new CFa.AverageAggregate(sourceInfo, context);
						} else {
							if (CNT.v(IE(), CCV.a)) {
								created = new CFa.SampleVarianceAggregate(sourceInfo, context);
							} else {
								if (CNT.v(IE(), CCV.P)) {
									created = new CFa.PopulationVarianceAggregate(sourceInfo, context);
								} else {
									if (CNT.v(IE(), CCV.r)) {
										created = new CFa.SampleDeviationAggregate(sourceInfo, context);
									} else {
										if (CNT.v(IE(), CCV.v)) {
											created = new CFa.PopulationDeviationAggregate(sourceInfo, context);
										} else {
											if (CNT.v(IE(), CCV.k)) {
												created = new CFa.MinAggregate(sourceInfo, context);
											} else {
												if (CNT.v(IE(), CCV.L)) {
													created = new CFa.MaxAggregate(sourceInfo, context);
												} else {
													if (CNT.v(IE(), CCV.I)) {
														created = new CFa.SumAggregate(sourceInfo, context);
													} else {
														if (CNT.v(IE(), CCV.u)) {
															created = new CFa.NumericCollectAggregate(sourceInfo, context);
														} else {
															if (CNT.v(IE(), CCV.b)) {
																created = new CFa.CollectAggregate(sourceInfo, context);
															} else {
																created = new CFa.PassThroughAggregate(sourceInfo, context);
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
				return created;
			}
			/// <summary>
			/// The argument must already be set. Children are bound before the strategy is created,
			/// because sD reads the argument's column metadata through sA.
			/// </summary>
			public override void gn(CYY context) {
				CCa.k(argument != null);
				argument.gn(context);
				if (extraArguments != null) {
					foreach (CFh extra in extraArguments) {
						extra.gn(context);
					}
				}
				aggregate = sD(argument, context.pR());
			}
			/// <summary>
			/// Feeds one row into the accumulator. A '*' argument contributes the constant CFR.B
			/// instead of a column value, so every row counts as a non-null value.
			/// </summary>
			protected override CFF gT(CFj row) {
				YaZ<CFF> extraValues = null;
				if (extraArguments != null) {
					extraValues = new YaZ<CFF>();
					foreach (CFh extra in extraArguments) {
						extraValues.Add(extra.gR(row));
					}
				}
				CFF value = isStar ? CFR.B : argument.gR(row);
				CFF result = aggregate.x(value, extraValues);
				return result;
			}
			/// <summary>
			/// Extra arguments get their own gY pass before the accumulator for the bound slot is
			/// finalized and returned.
			/// </summary>
			public override CFF gY(CFj row) {
				if (extraArguments != null) {
					foreach (CFh extra in extraArguments) {
						extra.gY(row);
					}
				}
				CFF result = aggregate.t(row);
				return result;
			}
			/// <summary>
			/// A '*' column is swapped for a numeric literal "1" expression owned by this node.
			/// When CNT.C holds for the column alias, the alias becomes the function name plus "_"
			/// plus starAliasSuffix, for example COUNT with suffix 1 gives "COUNT_1".
			/// </summary>
			private void SetArgument(CFh value) {
				if (value != null && (value is CYa)) {
					CYa column = (CYa) value;
					if (CNT.v(column.Eq(), "*")) {
						isStar = true;
						String alias = column.Im();
						if (CNT.C(alias)) {
							alias = IE() + "_" + starAliasSuffix;
						}
						value = new Cum(new EvdeFen.Sql.SqlValueExpression(EvdeFen.Sql.SqlValueType.NUMBER, "1"), this, alias);
					}
				}
				argument = value;
			}
			private void AddExtraArgument(CFh value) {
				if (extraArguments == null) {
					extraArguments = new YaZ<CFh>();
				}
				extraArguments.Add(value);
			}
			private void ReplaceExtraArgument(CFh oldValue, CFh newValue) {
				if (extraArguments == null) {
					return;
				}
				for (int i = 0; i < extraArguments.gm(); i++) {
					CFh current = extraArguments.jh(i);
					if (oldValue == current) {
						extraArguments.N(i, newValue);
						break;
					}
				}
			}
			/// <summary>
			/// After a '*' argument is set, no further child changes are accepted. A null oldChild
			/// means append: the first appended child becomes the argument and the rest become
			/// extras.
			/// </summary>
			public override void sB(CFh oldChild, CFh newChild) {
				if (isStar) {
					return;
				}
				if (oldChild == null) {
					if (argument == null) {
						SetArgument(newChild);
					} else {
						AddExtraArgument(newChild);
					}
				} else {
					if (oldChild == argument) {
						SetArgument(newChild);
					} else {
						ReplaceExtraArgument(oldChild, newChild);
					}
				}
			}
			/// <summary>
			/// Lists only the main argument, so f and sh ignore extra arguments when comparing
			/// aggregates.
			/// </summary>
			public override YaZ<CFh> IB() {
				YaZ<CFh> result;
				if (argument == null) {
					result = null;
				} else {
					result = new YaZ<CFh>();
					result.Add(argument);
				}
				return result;
			}
			public override int GetHashCode() {
				int result = base.GetHashCode();
				return result;
			}
			public override bool IA() {
				bool result = argument != null && argument.IA();
				return result;
			}
			public override bool Ih() {
				bool result = false;
				return result;
			}
			public override bool IF() {
				bool result = true;
				return result;
			}
			/// <summary>
			/// Requires the argument to be set; with no argument, this dereferences null.
			/// </summary>
			public override String IT() {
				String result = argument.IT();
				return result;
			}
			public bool ps() {
				bool result = aggregate != null && (aggregate is CFa.AverageAggregate);
				return result;
			}
			public bool pO() {
				bool result = CNT.v(IE(), "COUNT");
				return result;
			}
			/// <summary>
			/// Falls back to a name derived from the formula column by BP.a when CNT.C holds for
			/// the explicit alias.
			/// </summary>
			public override String Im() {
				String alias = formulaColumn.GetAlias();
				String result = CNT.C(alias) ? BP.a(formulaColumn) : alias;
				return result;
			}
			public override int Iu() {
				int result = lowIndex;
				return result;
			}
			public override void gD(int value) {
				lowIndex = value;
			}
			public override int IK() {
				int result = highIndex;
				return result;
			}
			public override void gF(int value) {
				highIndex = value;
			}
			public override CFE[] Iz() {
				CFE[] result;
				CFE[] expressions = new CFE[1];
				expressions[0] = this;
				result = expressions;
				return result;
			}
			/// <summary>
			/// Result metadata is built once from the strategy's result type, with length,
			/// precision and scale derived from that type by PL. gn must have run first, since
			/// aggregate is read here.
			/// </summary>
			protected override EvdeFen.Sql.ColumnInfo sX(int index, int option) {
				if (resultColumnInfo == null) {
					int dataType = aggregate.pg();
					int length = PL.k(dataType);
					int scale = PL.e(dataType);
					int precision = PL.M(dataType, length);
					resultColumnInfo = new EvdeFen.Sql.MetaInfo(index, "", "", "", "", IE(), Im(), dataType, 0, length, precision, scale, false, false, false, true, true, false, false, null, null, null);
				}
				return resultColumnInfo;
			}
			public CFj pj() {
				CFj result = this.groupRow;
				return result;
			}
			/// <summary>
			/// Stays 1 within this file, so every generated '*' alias ends in "_1".
			/// </summary>
			private static int starAliasSuffix = 1;
			/// <summary>
			/// Aggregation strategy. o loads the accumulator for a slot, x folds in one value
			/// through qF, and t reads the slot back and finalizes it with gu. The accumulator is
			/// mutated in place, so the row slot sees each update.
			/// </summary>
			protected abstract class Sm {
				private CEw context;
				private EvdeFen.Sql.ColumnInfo sourceInfo;
				private CNL accumulator;
				private int position;
				public abstract CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues);
				protected Sm(EvdeFen.Sql.ColumnInfo info, CEw evaluationContext) {
					sourceInfo = info;
					context = evaluationContext;
				}
				protected CEw b() {
					CEw result = context;
					return result;
				}
				public virtual CFF gu(CNL accumulatorValue) {
					CFF result = accumulatorValue;
					return result;
				}
				/// <summary>
				/// Reuses the accumulator already stored at index, or starts a new one holding null
				/// when the row has no slot there yet.
				/// </summary>
				public virtual CNL qn(CFj row, int index, bool flag) {
					CNL result = row.Count <= index ? new CNL(null) : (CNL) row.jh(index);
					return result;
				}
				/// <summary>
				/// Values that are null or report Ig() are skipped, leaving the accumulator
				/// unchanged.
				/// </summary>
				public CFF x(CFF value, YaZ<CFF> extraValues) {
					CFF result;
					if (value == null || value.Ig()) {
						result = accumulator;
					} else {
						result = this.qF(accumulator, value, extraValues);
					}
					return result;
				}
				public CFF t(CFj row) {
					CNL current = (CNL)row.jh(position);
					CFF result = this.gu(current);
					return result;
				}
				/// <summary>
				/// Without source metadata, as for the count strategies, the type is -99.
				/// </summary>
				public virtual int pg() {
					int result = sourceInfo == null ? -99 : sourceInfo.GetDataType();
					return result;
				}
				public void o(CFj row, int index, bool flag) {
					position = index;
					accumulator = qn(row, index, flag);
				}
			}
			private sealed class PassThroughAggregate : CFa.Sm {
				public PassThroughAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					CFF result = accumulatorValue;
					return result;
				}
			}
			/// <summary>
			/// The first value initialises the total. Values of type SU.n and SU.Y are widened to
			/// long, and SU.K to int, before later values are added with CFY.C. J() is called once
			/// per accepted value, and AverageAggregate later reads that tally through d().
			/// </summary>
			private class SumAggregate : CFa.Sm {
				public SumAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					if (accumulatorValue.Ig()) {
						Object raw = value.Ij();
						if (value.II() == CFY.SU.n.U()) {
							raw = (long)(int)raw;
						} else {
							if (value.II() == CFY.SU.Y.U()) {
								raw = (long)(short)raw;
							} else {
								if (value.II() == CFY.SU.K.U()) {
									raw = (int)(byte)raw;
								}
							}
						}
						accumulatorValue.gV(raw);
					} else {
						accumulatorValue.gV(CFY.C(accumulatorValue, value, b()).Ij());
					}
					accumulatorValue.J();
					CFF result = accumulatorValue;
					return result;
				}
				/// <summary>
				/// Widens the result type: 2 becomes 11, while 10 and 11 become 12; any other type
				/// passes through.
				/// </summary>
				public override int pg() {
					int dataType = base.pg();
					switch (dataType) {
						case 2:
							return 11;
						case 10:
						case 11:
							return 12;
						default:
							return dataType;
					}
				}
			}
			/// <summary>
			/// Reuses the sum logic per row. At finalization, gu combines the total with the count
			/// from gK and stores the result, as converted by gz, back into the accumulator.
			/// </summary>
			private class AverageAggregate : CFa.SumAggregate {
				private int resultType = -99;
				public AverageAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				protected virtual long gK(CNL accumulatorValue) {
					long count = accumulatorValue.d();
					return count;
				}
				protected virtual Object gz(CFF value) {
					Object result = value.Ij();
					return result;
				}
				public override CFF gu(CNL accumulatorValue) {
					CFF result;
					if (accumulatorValue == null || accumulatorValue.Ig()) {
						result = accumulatorValue;
					} else {
						result = CFY.J(accumulatorValue, this.gK(accumulatorValue));
						accumulatorValue.gV(gz(result));
						result = accumulatorValue;
					}
					return result;
				}
				/// <summary>
				/// Result type is computed once: 7 stays 7, and every other source type gives 8.
				/// </summary>
				public override int pg() {
					if (resultType != -99) {
						return resultType;
					}
					int dataType = base.pg();
					resultType = dataType == 7 ? 7 : 8;
					return resultType;
				}
			}
			/// <summary>
			/// Collects values into a CNi accumulator. The type of the first non-Ig value decides,
			/// once per instance, whether later values are added. If that type is not one of the
			/// seven listed SU codes, nothing is collected.
			/// </summary>
			private sealed class NumericCollectAggregate : CFa.AverageAggregate {
				private bool isNumeric = false;
				private bool isFirstValue = true;
				public NumericCollectAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				public override CNL qn(CFj row, int index, bool flag) {
					CNL result = row.Count <= index ? new CNi() : (CNL) row.jh(index);
					return result;
				}
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					if (isFirstValue && !value.Ig()) {
						int valueType = value.II();
						isNumeric = valueType == CFY.SU.T.U() || valueType == CFY.SU.M.U() || valueType == CFY.SU.w.U() || valueType == CFY.SU.n.U() || valueType == CFY.SU.H.U() || valueType == CFY.SU.K.U() || valueType == CFY.SU.Y.U();
						isFirstValue = false;
					}
					if (isNumeric) {
						accumulatorValue.gV(value);
					}
					CFF result = accumulatorValue;
					return result;
				}
				/// <summary>
				/// Finalization hands the collected values to CNi.b together with the result type
				/// and evaluation context.
				/// </summary>
				public override CFF gu(CNL accumulatorValue) {
					if (accumulatorValue == null || accumulatorValue.Ig()) {
						return accumulatorValue;
					}
					CNi values = (CNi)accumulatorValue;
					values.b(pg(), b());
					return accumulatorValue;
				}
			}
			/// <summary>
			/// Uses Welford's online update. Per value, the count is raised by one, the mean stored
			/// in the CNX state moves by delta/count, and delta times the new deviation is added to
			/// the running sum of squares held in the accumulator.
			/// </summary>
			private class PopulationVarianceAggregate : CFa.AverageAggregate {
				public PopulationVarianceAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				public override CNL qn(CFj row, int index, bool flag) {
					CNL result = row.Count <= index ? new CNX(null) : (CNL) row.jh(index);
					return result;
				}
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					CNX state = (CNX)accumulatorValue;
					long count = state.d();
					count++;
					CFF mean = state.r();
					CFF delta = CFY.S(value, mean, b());
					mean = CFY.C(mean, CFY.J(delta, count), b());
					state.N(mean);
					CFF newDelta = CFY.S(value, mean, b());
					Object first = delta.Ij(), second = newDelta.Ij();
					// Both raw values must be boxed decimals, because unboxing with (decimal)
					// accepts no other type.
					CFF product = new CFC((decimal)first * (decimal)second);
					accumulatorValue.gV(accumulatorValue.Ig() ? product.Ij() : CFY.C(accumulatorValue, product, b()).Ij());
					accumulatorValue.J();
					CFF result = accumulatorValue;
					return result;
				}
				/// <summary>
				/// The base step divides the sum of squares by gK's count; a result type of 8 then
				/// converts the decimal result to double.
				/// </summary>
				public override CFF gu(CNL accumulatorValue) {
					base.gu(accumulatorValue);
					int dataType = pg();
					if (dataType == 8 && !accumulatorValue.Ig()) {
						accumulatorValue.gV((double)(decimal) accumulatorValue.Ij());
					}
					return accumulatorValue;
				}
				protected override Object gz(CFF value) {
					Object result = value.Ij();
					return result;
				}
			}
			private class SampleVarianceAggregate : CFa.PopulationVarianceAggregate {
				public SampleVarianceAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				/// <summary>
				/// Uses count minus one as the divisor, so for 5 values the sum of squares is
				/// divided by 4 instead of 5.
				/// </summary>
				protected override long gK(CNL accumulatorValue) {
					long count = accumulatorValue.d() - 1L;
					return count;
				}
			}
			private sealed class SampleDeviationAggregate : CFa.SampleVarianceAggregate {
				public SampleDeviationAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				/// <summary>
				/// A variance for which Ig() holds gives null; otherwise the square root is taken
				/// in double and converted back to decimal.
				/// </summary>
				protected override Object gz(CFF value) {
					if (value.Ig()) {
						return null;
					}
					decimal variance = (decimal)value.Ij();
					return (decimal)System.Math.Sqrt((double)variance);
				}
			}
			private sealed class PopulationDeviationAggregate : CFa.PopulationVarianceAggregate {
				public PopulationDeviationAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				protected override Object gz(CFF value) {
					decimal variance = (decimal)value.Ij();
					return (decimal)System.Math.Sqrt((double)variance);
				}
			}
			/// <summary>
			/// Counting ignores the value itself. Each accepted value calls J() and stores d() as
			/// an int, unless the flag passed to qn asked for counting to be skipped.
			/// </summary>
			private class CountAggregate : CFa.Sm {
				private bool skipCount;
				public CountAggregate(CEw context) : base(null, context) {
				}
				protected virtual Object Ic(CNL accumulatorValue) {
					Object result = (int)accumulatorValue.d();
					return result;
				}
				/// <summary>
				/// A new accumulator starts at 0. The skip flag is kept per strategy instance, so
				/// the latest qn call decides for every following value.
				/// </summary>
				public override CNL qn(CFj row, int index, bool flag) {
					skipCount = flag;
					CNL result = row.Count <= index ? new CNL(0) : (CNL) row.jh(index);
					return result;
				}
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					if (skipCount) {
						return accumulatorValue;
					}
					accumulatorValue.J();
					accumulatorValue.gV(Ic(accumulatorValue));
					return accumulatorValue;
				}
				public override int pg() {
					int result = 11;
					return result;
				}
			}
			private sealed class LongCountAggregate : CFa.CountAggregate {
				public LongCountAggregate(CEw context) : base(context) {
				}
				/// <summary>
				/// Keeps the tally as long instead of int and reports result type 12.
				/// </summary>
				protected override Object Ic(CNL accumulatorValue) {
					Object result = accumulatorValue.d();
					return result;
				}
				public override int pg() {
					int result = 12;
					return result;
				}
			}
			private sealed class MinAggregate : CFa.Sm {
				public MinAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				/// <summary>
				/// Keeps the smaller value: it replaces the accumulator when the accumulator is
				/// empty or when sV reports the accumulator as greater.
				/// </summary>
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					CFF chosen = accumulatorValue.Ig() ? value : (accumulatorValue.sV(value, b()) > 0 ? value : accumulatorValue);
					accumulatorValue.gV(chosen.Ij());
					CFF result = accumulatorValue;
					return result;
				}
			}
			private sealed class MaxAggregate : CFa.Sm {
				public MaxAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				/// <summary>
				/// Mirror of the minimum rule: the incoming value wins when sV reports the
				/// accumulator as smaller.
				/// </summary>
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					CFF chosen = accumulatorValue.Ig() ? value : (accumulatorValue.sV(value, b()) < 0 ? value : accumulatorValue);
					accumulatorValue.gV(chosen.Ij());
					CFF result = accumulatorValue;
					return result;
				}
			}
			private sealed class CollectAggregate : CFa.Sm {
				public CollectAggregate(EvdeFen.Sql.ColumnInfo info, CEw context) : base(info, context) {
				}
				/// <summary>
				/// Accumulators in this slot must be CNZ; when the row has no slot yet, a new one
				/// is created.
				/// </summary>
				public override CNL qn(CFj row, int index, bool flag) {
					CNL result = row.Count <= index ? new CNZ() : (CNZ) row.jh(index);
					return result;
				}
				/// <summary>
				/// Values for which Ig() holds are dropped, and each other value is stored together
				/// with that row's extra-argument values.
				/// </summary>
				public override CFF qF(CNL accumulatorValue, CFF value, YaZ<CFF> extraValues) {
					CFF result;
					if (value.Ig()) {
						result = accumulatorValue;
					} else {
						((CNZ)accumulatorValue).U(value, extraValues, b());
						result = accumulatorValue;
					}
					return result;
				}
			}
		}
		/// <summary>
		/// Base for non-aggregate functions: row evaluation goes straight to Il, there is no source
		/// column name, and both index bounds are Int32.MaxValue.
		/// </summary>
		internal abstract class CFq : CFS, CFh, CFE, CFu, CFF {
			protected abstract CFF Il(CFj row);
			protected CFq(String functionName, CFE parentExpression) : base(functionName, parentExpression) {
			}
			protected override CFF gT(CFj row) {
				CFF result = Il(row);
				return result;
			}
			public override String IT() {
				String result = null;
				return result;
			}
			public override int Iu() {
				int result = Int32.MaxValue;
				return result;
			}
			public override int IK() {
				int result = Int32.MaxValue;
				return result;
			}
			public override CFE[] Iz() {
				CFE[] result;
				CFE[] expressions = new CFE[1];
				expressions[0] = this;
				result = expressions;
				return result;
			}
		}
		/// <summary>
		/// Row of values with a key, a base key and a per-instance sequence number drawn from a
		/// static counter.
		/// </summary>
		internal class CFw : YaZ<CFF>, CFj {
			private int key;
			private int baseKey = 0;
			private int sequence = nextSequence++;
			public CFw(int initialKey) {
				key = initialKey;
				baseKey = initialKey;
			}
			/// <summary>
			/// Copies values through Iq, so nested rows are flattened, and carries over both keys;
			/// the copy still takes a new sequence number.
			/// </summary>
			protected CFw(CFj source) {
				foreach (CFF value in source) {
					Iq(value);
				}
				key = source.pI();
				baseKey = source.pV();
			}
			public int pI() {
				int result = key;
				return result;
			}
			public int pV() {
				int result = baseKey;
				return result;
			}
			public void IO(int value) {
				baseKey = value;
			}
			protected virtual CFw pB() {
				CFw copy = new CFw(this);
				return copy;
			}
			public CFj pE() {
				CFj copy = pB();
				return copy;
			}
			/// <summary>
			/// A row value is spliced in item by item instead of being added as one element.
			/// </summary>
			public virtual void Iq(CFF value) {
				if (value is CFj) {
					foreach (CFF item in (CFj)value) {
						Add(item);
					}
				} else {
					Add(value);
				}
			}
			public void IW(CFF value) {
				H(0, value);
			}
			/// <summary>
			/// Combines item hashes as 31*hash + itemHash starting from 1, so an empty row hashes
			/// to 1.
			/// </summary>
			public override int GetHashCode() {
				int hash = 1;
				foreach (Object item in this) {
					hash = 31 * hash + (item == null ? 0 : item.GetHashCode());
				}
				int result = hash;
				return result;
			}
			/// <summary>
			/// Values at or above Modulus are returned unchanged. Otherwise the value is squared
			/// modulo Modulus, and the result is mirrored as Modulus minus the residue when the
			/// value is above Modulus/2. For example, 3 becomes 9.
			/// </summary>
			private long Permute(long value) {
				if (value >= Modulus) {
					return value;
				}
				long residue = value * value % Modulus, result = value > Modulus / 2L ? Modulus - residue : residue;
				return result;
			}
			/// <summary>
			/// Appends the other row's values and mixes its key into this key. For another key of
			/// 3: Permute(3)=9, plus 1000000 gives 1000009, and Permute gives 3585588569. The (int)
			/// cast truncates that to -709378727 before it is added.
			/// </summary>
			public void Is(CFj other) {
				foreach (CFF value in other) {
					Iq(value);
				}
				key += (int) Permute(Permute(other.pI()) + 1000000L);
			}
			public Object Ij() {
				Object result = GetHashCode();
				return result;
			}
			public int pp() {
				int result = sequence;
				return result;
			}
			private static int nextSequence = 0;
			private static long Modulus = 4294967291L;
		}
		/// <summary>
		/// Binary function node. sF combines two per-row values and sn combines two finalized
		/// values. Both sides must be set before evaluation.
		/// </summary>
		internal abstract class CFK : CFq {
			private CFh left;
			private CFh right;
			private YaZ<CFh> operands;
			protected abstract CFF sF(CFF leftValue, CFF rightValue);
			protected abstract CFF sn(CFF leftValue, CFF rightValue);
			protected CFK(String functionName, CFE parentExpression) : base(functionName, parentExpression) {
			}
			/// <summary>
			/// Setting either side clears the cached operand list so that IB rebuilds it.
			/// </summary>
			internal void t(CFh value) {
				left = value;
				operands = null;
			}
			internal void d(CFh value) {
				right = value;
				operands = null;
			}
			internal CFh N() {
				CFh result = left;
				return result;
			}
			internal CFh S() {
				CFh result = right;
				return result;
			}
			/// <summary>
			/// When the same child sits on both sides, both are replaced.
			/// </summary>
			public override void sB(CFh oldChild, CFh newChild) {
				if (left == oldChild) {
					t(newChild);
				}
				if (right == oldChild) {
					d(newChild);
				}
			}
			/// <summary>
			/// A missing side counts as satisfied, so a node with no children returns true.
			/// </summary>
			public override bool IA() {
				bool result = (left == null || left.IA()) && (right == null || right.IA());
				return result;
			}
			public override void gn(CYY context) {
				if (left != null) {
					left.gn(context);
				}
				if (right != null) {
					right.gn(context);
				}
			}
			/// <summary>
			/// Builds the operand list lazily and caches it, left first. It stays null while both
			/// sides are null.
			/// </summary>
			public override YaZ<CFh> IB() {
				YaZ<CFh> result;
				if (operands != null) {
					result = operands;
				} else {
					if (left != null || right != null) {
						operands = new YaZ<CFh>();
						if (left != null) {
							operands.Add(left);
						}
						if (right != null) {
							operands.Add(right);
						}
					}
					result = operands;
				}
				return result;
			}
			protected override CFF Il(CFj row) {
				CCa.k(left != null && right != null);
				CFF result = sF(left.gR(row), right.gR(row));
				return result;
			}
			public override CFF gY(CFj row) {
				CCa.k(left != null && right != null);
				CFF result = sn(left.gY(row), right.gY(row));
				return result;
			}
		}
		/// <summary>
		/// Constant value with display text. Shared static instances exist for 1, null and two
		/// typed zeros.
		/// </summary>
		internal class CFR : CFC {
			private System.String text;
			public static CFR B = new CFR(1, "1");
			public static CFR t = new CFR(null, "<null>");
			public static CFR O = new CFR(0, "0", 11, false);
			public static CFR v = new CFR(0, "0", 12, false);

			public CFR(Object value, System.String displayText) : this(value, displayText,  -99, false) {
			}
			public CFR(Object value, System.String displayText, int code, bool flag) : base(value, code, flag) {
				text = displayText;
			}
			/// <summary>
			/// Copies value, text and type code into a new, independent constant.
			/// </summary>
			public virtual CFF pA() {
				CFF result = new CFR(Ij(), text, Ip(), false);
				return result;
			}
			/// <summary>
			/// Writes through gV are ignored, so shared constants such as B cannot be changed that
			/// way; gB is the route that actually stores a value.
			/// </summary>
			public override void gV(Object value) {
			}
			public override void gB(Object value) {
				base.gV(value);
			}
			/// <summary>
			/// A null text falls back to the display text of the shared null constant.
			/// </summary>
			public override System.String ToString() {
				System.String result = text == null ? t.ToString() : text;
				return result;
			}
		}
		/// <summary>
		/// Three-valued boolean: d holds true, L holds false and h holds no value.
		/// </summary>
		internal class CFP : CFR {
			public static CFP d = new CFP(true), L = new CFP(false), h = new CFP();

			/// <summary>
			/// Or-style combination: true if either side equals d, false only if both equal L,
			/// otherwise h.
			/// </summary>
			public static CFP G(CFF left, CFF right) {
				if (left.Equals(d) || right.Equals(d)) {
					return d;
				}
				if (left.Equals(L) && right.Equals(L)) {
					return L;
				}
				return h;
			}
			/// <summary>
			/// And-style combination: true only if both equal d, false if either equals L,
			/// otherwise h.
			/// </summary>
			public static CFP M(CFF left, CFF right) {
				if (left.Equals(d) && right.Equals(d)) {
					return d;
				}
				if (left.Equals(L) || right.Equals(L)) {
					return L;
				}
				return h;
			}
			private CFP() : base(null, null) {
			}
			private CFP(bool value) : base(value, value == true ? "true" : "false") {
			}
			public override System.String ToString() {
				Object value = Ij();
				System.String result = value == null ? CFR.t.ToString() : base.ToString();
				return result;
			}
			public override CFF pA() {
				Object value = Ij();
				CFF result = value == null ? new CFP() : new CFP((bool)value);
				return result;
			}
			/// <summary>
			/// Gives distinct hashes for the three states: -2147483647 with no value,
			/// Int32.MaxValue for true and 0 for false.
			/// </summary>
			public override int GetHashCode() {
				Object value = Ij();
				int result = value == null ? -2147483647 : ( ((bool)value) ? Int32.MaxValue : (0) );
				return result;
			}
		}
		internal class CFd : System.Exception {
			public CFd() {
			}
		}
		/// <summary>
		/// Flag object: Q sets it, N throws CFd while it is set, and b clears it for reuse.
		/// </summary>
		internal class CFB {
			private bool isCancelled;
			public void Q() {
				isCancelled = true;
			}
			public void N() {
				if (isCancelled) {
					throw new CFd();
				}
			}
			public void b() {
				isCancelled = false;
			}
		}
	}
