/*
 * Tree node describing a named object, with its alias, xpath, element xpath, syntax, namespace and
 * flatten flag; child and extension nodes are kept in two separate lists that start empty.
 */
namespace rno220L
{
	class FINISHEDIOBJECT
	{
		public LISTOF<FINISHEDIOBJECT> children = new LISTOF<FINISHEDIOBJECT>();
		public LISTOF<FINISHEDIOBJECT> extensions = new LISTOF<FINISHEDIOBJECT>();
		public string name = "";
		public string alias = "";
		public string xpath = "";
		public string elementxpath = "";
		public string syntax = "";
		public string cdataNS = "";
		public bool flatten = false;
		public FINISHEDIOBJECT()
		{
		}
		public FINISHEDIOBJECT(string _name)
		{
			name = _name;
		}
		public FINISHEDIOBJECT(string _name, string _alias, string _xpath, string _elementxpath)
		{
			name = _name;
			alias = _alias;
			xpath = _xpath;
			elementxpath = _elementxpath;
		}
	}
}
