/*
 * Converts a value to upper-case text, mapping null to DBNull and rethrowing any failure as EL.
 */
using System;
using System.Globalization;

namespace rno220L {
    internal sealed class UuidToVarcharCast : ah {
        public override object lY(object value, YgT context)
        {   if (value == null) { return DBNull.Value; }
            try {
                // A culture name in context.bmu that cannot be resolved also ends up in the catch.
                Tu.K.Nw(new System.Globalization.CultureInfo(context.bmu));string text;
            text=Tu.K.Ns(value);return text.ToUpper();
            } catch (Exception ex)  {
                throw new EL("UUID2VarcharCast",ex.Message);}}}}
