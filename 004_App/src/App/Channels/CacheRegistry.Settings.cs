/*
 * Keeps per-profile settings and row lists in static tables keyed by upper-cased profile name;
 * LoadProfile returns an instance wired to one profile's entries, which the instance methods then
 * read.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;

namespace App.Channels
{
	internal partial class CacheRegistry
	{
		private static SafeDictionary<string, SafeDictionary<string, string>> profileSettings;

		private static SafeDictionary<string, List<string[]>> profileRows;

		private SafeDictionary<string, string> settings;

		private List<string[]> rows;

		public string GetSetting(string name)
		{
			string value = null;
			string key, result;
			bool hasName = !string.IsNullOrEmpty(name);
			if (!hasName)
			{
				result = value;
			}
			else
			{
				key = name.ToUpper();
				// hasName is reused to mean the lookup can't proceed, so value stays null when no
				// table is attached or the key is absent.
				hasName = settings == null || !settings.ContainsKey(key);
				if (!hasName)
				{
					value = settings.k(key);
				}
				result = value;
			}
			return result;
		}

		public List<string[]> GetRows()
		{
			List<string[]> result = rows;
			return result;
		}

		public bool HasSetting(string name)
		{
			bool result = !(this.GetSetting(name) == null);
			return result;
		}

		public string[] GetSettingNames()
		{
			KeyEnumerator enumerator = settings.c();
			string[] names = new string[settings.Q()];
			int index = 0;
			while (enumerator.CK())
			{
				names[index++] = (string)enumerator.Cy();
			}
			return names;
		}

		public static CacheRegistry GetDefault()
		{
			CacheRegistry result = LoadProfile("QuickBooksOnline");
			return result;
		}

		public static bool ProfileExists(string profile)
		{
			// Upper-casing makes profile lookup case-insensitive.
			string key = profile.ToUpper();
			bool result = profileSettings.ContainsKey(key);
			return result;
		}

		public static CacheRegistry LoadProfile(string profile)
		{
			string key = profile.ToUpper();
			CacheRegistry registry = new CacheRegistry();
			CacheRegistry result;
			// An unknown profile still yields a registry, but its settings and rows stay null, so
			// GetSetting returns null.
			bool missing = !profileSettings.ContainsKey(key);
			if (!missing)
			{
				registry.settings = profileSettings.k(key);
				registry.rows = profileRows.k(key);
			}
			result = registry;
			return result;
		}

		private static void InitializeDefaultProfile()
		{
			// The same list object is registered first and then filled by PopulateCatalog; this
			// method adds rows only, no settings.
			List<string[]> catalog = new ItemList<string[]>();
			profileRows.g("QuickBooksOnline".ToUpper(), catalog);
			PopulateCatalog(catalog);
		}
	}
}
