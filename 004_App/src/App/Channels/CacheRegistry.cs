/*
 * Holds string-keyed data in static maps shared by all instances, and in one map and one list of
 * string arrays owned by each instance.
 */
using System.Collections.Generic;

namespace App.Channels {
    internal partial class CacheRegistry {

        /// <summary>
        /// These static fields have no initializer, so each stays null until assigned.
        /// </summary>
        static SafeDictionary<string, SafeDictionary<string, string>> nestedLookup;
        static SafeDictionary<string, List<string[]>> itemLists;

        SafeDictionary<string, string> valueMap = new SafeDictionary<string, string>();
        System.Collections.Generic.List<string[]> pendingItems = new ItemList<string[]>();

        /// <summary>
        /// Private, so only code inside this class can create instances.
        /// </summary>
        private CacheRegistry() {
        }
    }
}
