// The settings store behind QuickBooksOnlineConnectionStringBuilder: one typed field per connection
// property, which its subclass (ConnectionSettings2) resets, reads, writes and names.
using System;
using System.Collections.Generic;

namespace App.Channels
{
	/// <summary>
	/// Holds each connection setting as a public field; the abstract members, which a subclass
	/// implements, are the name-based way to reset, list, check, read and write those fields and to
	/// add missing entries to an AttributeTable.
	/// </summary>
	internal abstract class PropertyManager
	{
		/// <summary>The store for a platform name ("ado" when the string names none), at its defaults.</summary>
		public static PropertyManager h(string platform)
		{
			// The store is always a ConnectionSettings2, and ResetDefaults runs before it is
			// returned, so callers of h never get the fields at their bare defaults of false, 0
			// and null.
			PropertyManager manager = new ConnectionSettings2();
			manager.ResetDefaults();
			return manager;
		}

		public abstract void ResetDefaults();
		public abstract bool ResetSetting(string name);
		public abstract List<string> GetSettingNames();
		public abstract bool IsKnownSetting(string name);
		public abstract bool TryGetSetting(string key, out object value);
		public abstract bool TrySetSetting(string key, object value);
		public abstract string GetCanonicalName(string name);
		public abstract void AddMissingSettings(AttributeTable table);

		/// <summary>
		/// Which setting each field holds is decided only by the name-based members above, so
		/// changing a field's name or type has to be matched in the subclass's implementation of
		/// them.
		/// </summary>
		public bool E;
		public bool Y;
		public int f;
		public string s;
		public string d;
		public string u;
		public bool D;
		public string o;
		public int I;
		public string jwp;
		public string m;
		public int x;
		public string P;
		public string jwq;
		public int v;
		public string a;
		public string H;
		public string jwr;
		public bool K;
		public bool S;
		public string l;
		public string c;
		public string b;
		public string V;
		public int jws;
		public string R;
		public int jwt;
		public string N;
		public string T;
		public string G;
		public string X;
		public string k;
		public string w;
		public string Q;
		public string jwu;
		public string j;
		public bool q;
		public string z;
		public int jwv;
		public int O;
		public int jww;
		public int jwx;
		public int L;
		public string ds;
		public bool p;
		public string dd;
		public string du;
		public int jwy;
		public string df;
		public string dm;
		public string dP;
		public bool g;
		public string dI;
		public string da;
		public string dH;
		public string dY;
		public int jwz;
		public bool C;
		public string dl;
		public bool jxa;
		public string dc;
		public string db;
		public string @do;
	}
}
