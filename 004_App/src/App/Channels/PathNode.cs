namespace App.Channels
{
	/// <summary>
	/// A recursive node class for the recursive schema.
	/// </summary>
    internal sealed class PathNode
	{
		/// <summary>
		/// The name doubles as the full path of the node; ColumnFlattener compares these strings to
		/// decide whether a path is re-entered.
		/// </summary>
		private string schemaMap = "";
		private IRowValues row = new IRowValues();
		private PathNode parent = null;
		private ColumnList<PathNode> children = new ColumnList<PathNode>();
		private bool sequence = false;

		public PathNode()
		{

		}

		/// <summary>
		/// Retrieve the name of this node, which is also its path.
		/// </summary>
		/// <returns></returns>
		public string GetName()
		{
			string schemaMapStr = schemaMap;
			return schemaMapStr;
		}

		/// <summary>
		/// Set the name of this node, which is also its path.
		/// </summary>
		/// <param name="val"></param>
		public void SetName(string val)
		{
			schemaMap = val;
		}

		/// <summary>
		/// Retrieve this node's parent node.
		/// </summary>
		/// <returns></returns>
		public PathNode GetParent()
		{
			PathNode parentMap = parent;
			return parentMap;
		}

		/// <summary>
		/// Set a parent node.
		/// </summary>
		/// <returns></returns>
		public void SetParent(PathNode val)
		{
			parent = val;
		}

		/// <summary>
		/// Retrieve the child nodes.
		/// </summary>
		/// <returns></returns>
		public ColumnList<PathNode> GetChildren()
		{
			ColumnList<PathNode> childMap = children;
			return childMap;
		}

		/// <summary>
		/// Add a child node.  When this node has a parent and the child being
		/// added has the same name as the previously added child, this
		/// node is marked as an array.
		/// </summary>
		/// <param name="val"></param>
		public void AddChild(PathNode val)
		{
			// The root never becomes an array, and once a node is marked it stays marked, so later
			// children skip the comparison.
			if (parent != null && !sequence)
			{
				int parentChildrenIndex = (this.GetChildren()).Q();

				// Only consecutive children with the same name mark an array; a change of
				// name between children leaves the flag unset.
				if (parentChildrenIndex > 0 && (this.GetChildren()).M(parentChildrenIndex - 1).GetName()
					 .Equals(val.GetName()))
				{
					SetIsArray(true);
				}
			}

			children.Add(val);
		}

		/// <summary>
		/// Retrieve the row at this node.
		/// </summary>
		/// <returns></returns>
		public IRowValues GetValues()
		{
			IRowValues rowDic = row;
			return rowDic;
		}

		/// <summary>
		/// Set whether this particular node, corresponding to an element
		/// of type array, has more than one child element.
		/// </summary>
		/// <param name="val"></param>
		public void SetIsArray(bool val)
		{
			sequence = val;
		}

		/// <summary>
		/// Retrieve whether this particular node, corresponding to an element
		/// of type array, has more than one child element.
		/// </summary>
		/// <returns></returns>
		public bool IsArray()
		{
			bool sequenceVal = sequence;
			return sequenceVal;
		}

		/// <summary>
		/// Detach this node from its parent and drop its children.
		/// </summary>
		public void Detach()
		{
			// Clearing both links lets a finished subtree be collected and keeps a reused node
			// from carrying old children into the next record.
			parent = null;
			children.Clear();
		}
	}
}
