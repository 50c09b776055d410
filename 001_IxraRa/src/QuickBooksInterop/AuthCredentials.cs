/*
 * Holds a user name, password, company file location, an authentication mode limited to 0 or 1,
 * and an encrypted flag, which are set through constructors or setters and read back through
 * getters. Every shorter constructor chains to the four-argument one, so the mode check in
 * SetAuthMode runs on each construction. Clone makes a shallow member-wise copy.
 */
using System;

namespace QuickBooksInterop
{
	internal sealed partial class AuthCredentials : ICloneable
	{
		// private variables
		string userName;
		string password;
		int authMode  = 0;
		bool encrypted = false;

		// Constructors
		public AuthCredentials() : this("", "", "", 0)
		{}

        private string companyFile = "";
		/// <summary>
		/// Routes the mode through SetAuthMode instead of assigning it, so any value other than 0
		/// or 1 throws during construction; the encrypted flag always starts false.
		/// </summary>
		public AuthCredentials(string username, string password, string location, int authflags)
		{
			this.userName = username;
			this.password = password;
			this.companyFile = location;
			this.encrypted = false;
			SetAuthMode(authflags);
		}

		public AuthCredentials(string username, string password, string location) : this(username, password, location, 0)
		{}

		public AuthCredentials(string username, string password) : this(username, password, "", 0)
		{}

		// Clone()
		public object Clone()
		{
			return MemberwiseClone();
		}

		// Object overrides

		public override bool Equals(object obj)
		{
			// Only a string argument can compare equal, and it is matched against the user name;
			// any other argument, including another instance, yields false.
			if (obj is string)
				return GetUserName().Equals((string)obj);
			else
				return false;
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}
			
		// properties
		public void SetUserName(string propval)
		{
			userName = propval;
		}

		public void SetPassword(string propval)
		{
			this.password = propval;
		}

		public void SetCompanyFile(string propval)
		{
			this.companyFile = propval;
		}

		public void SetAuthMode(int propval)
		{
			if (propval != 0 && propval != 1)
			{
				throw new QbStatusException(890, "Invalid AuthMode value.");
			}
			authMode = propval;
		}

		public void SetEncrypted(bool propval)
		{
			this.encrypted = propval;
		}

		public string GetUserName()
		{
			return userName;
		}

		public string GetPassword()
		{
			return this.password;
		}

		public string GetCompanyFile()
		{
			return this.companyFile;
		}

		public int GetAuthMode()
		{
			return authMode;
		}

		public bool IsEncrypted()
		{
			return this.encrypted;
		}
	}
}
