/*
 * Builds the rewritten SQL statement for a query, using one subclass per operation rank. The
 * static factory w reads the rank from the given CSV and picks the matching subclass, falling back
 * to CSL for any other rank. M builds the statement once through the subclass's OX and returns
 * that same result on every later call. G hands out names made from a prefix and a process-wide
 * counter.
 */
using EvdeFen.Sql;

namespace rno220L
{
	internal abstract class CST
	{
		/// <summary>
		/// Evaluation whose rank picked this subclass; it is passed to OX when the statement is
		/// built.
		/// </summary>
		private CSV owner;

		/// <summary>
		/// Cached result of the first M call; it stays null until then.
		/// </summary>
		private SqlQueryStatement statement;

		/// <summary>
		/// Shared by every instance and incremented by each G call, so the numbers that follow the
		/// prefixes start at 1000.
		/// </summary>
		private static int counter = 1000;

		public CST(CSV evaluation)
		{
			owner = evaluation;
		}

		/// <summary>
		/// Builds on the first call only. Later calls return the cached statement and ignore their
		/// query argument, even if it is a different query.
		/// </summary>
		public SqlQueryStatement M(CuP query)
		{
			SqlQueryStatement result;
			if (statement == null)
			{
				statement = BuildStatement(query);
			}
			result = statement;
			return result;
		}

		private SqlQueryStatement BuildStatement(CuP query)
		{
			SqlQueryStatement result = OX(owner, query);
			return result;
		}

		/// <summary>
		/// Defaults to true; subclasses may override it.
		/// </summary>
		public virtual bool BE()
		{
			bool result = true;
			return result;
		}

		/// <summary>
		/// Maps the evaluation's current rank (from L) to a subclass. Any rank not listed, such as
		/// None, falls to CSL.
		/// </summary>
		public static CST w(CSV evaluation)
		{
			CST result;
			switch (evaluation.L())
			{
			case OperationRank.Where:
				result = new CSi(evaluation);
				break;
			case OperationRank.Join:
				result = new CSX(evaluation);
				break;
			case OperationRank.Grouping:
				result = new CSZ(evaluation);
				break;
			case OperationRank.Having:
				result = new ChF(evaluation);
				break;
			case OperationRank.OrderBy:
				result = new ChY(evaluation);
				break;
			case OperationRank.Offset:
				result = new Chu(evaluation);
				break;
			case OperationRank.Limit:
				result = new ChC(evaluation);
				break;
			case OperationRank.SubSelect:
				result = new ChE(evaluation);
				break;
			case OperationRank.Union:
				result = new ChS(evaluation);
				break;
			case OperationRank.SelectListItem:
				result = new Chh(evaluation);
				break;
			case OperationRank.Full:
				result = new ChN(evaluation);
				break;
			default:
				result = new CSL(evaluation);
				break;
			}
			return result;
		}

		protected abstract SqlQueryStatement OX(CSV P_0, CuP P_1);

		/// <summary>
		/// For example, the first two calls G("t") return "t1000" and then "t1001", whatever prefix
		/// each call used.
		/// </summary>
		public static string G(string prefix)
		{
			string result = prefix + counter++;
			return result;
		}
	}
}
