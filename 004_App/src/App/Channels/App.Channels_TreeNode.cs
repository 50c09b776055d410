/*
 * Plain tree node holding a name, value, type, path, prefix, comment and required flag, with
 * child-node and attribute lists of the same type.
 */
using CData.Sql;
using System;

namespace App.Channels {
  internal class TreeNode {
    public String Name = "";
    public String Value = "";
    public String Type = "";
    public String Path = "";
    public String Prefix = "";
    public String Comment = "";
    public bool IsRequired = false;
    /// <summary>
    /// Both lists start empty rather than null, and every string field starts as an empty string.
    /// </summary>
    public ColumnList<TreeNode> ChildNodes = new ColumnList<TreeNode>();
    public ColumnList<TreeNode> Attributes = new ColumnList<TreeNode>();

    public TreeNode() { }
    public TreeNode(String name) {
      this.Name = name;
    }
    public TreeNode(String name, String value, String type, String path) {
      this.Name = name;
      this.Value = value;
      this.Type = type;
      this.Path = path;
    }
  }
}
