/*
 * Orders strings with String.Compare ignoring case, so the result follows the current culture's
 * rules.
 */
namespace rno220L {
    using System;
    using System.Collections.Generic;

    internal class CEj: System.Collections.Generic.IComparer<string> {
        public int Compare(string left, string right) {
            int result = System.String.Compare(left, right, true);
            return result;
        }
    }
}
