/*
 * Keeps the constructor's value in a private field: Clone builds a new instance from that field
 * and passes it the result of Wp, and ResetToValue hands the field back to WA.
 */
using CData.Sql;

namespace App.Channels {
    internal class ConstantValue : DAi {
        private object value;
        public ConstantValue(object value) : base(value) {
            this.value = value;
        }

        public override DAi Clone() {
            var copy = new ConstantValue(value);
            copy.WA(this.Wp());
            DAi result = copy;
            return result;
        }

        protected override void ResetToValue() {
            this.WA(value);
        }
    }
}
