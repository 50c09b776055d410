namespace App.Channels {
    internal sealed class LayoutNode : ElementBase {
        /// <summary>
        /// Passes null as the base's first argument, keeping only the given value.
        /// </summary>
        public LayoutNode(object value) : base(null, value) {
        }
        protected internal override LayoutResult CreateLayout() {
            // Each call builds a fresh pass over this node; nothing is cached.
            LayoutResult result = new LayoutPass(false, this);
            return result;
        }
    }
}
