/*
 * Item type whose string form comes from a new ItemFormatter built from the item and its Index.
 */
namespace App.Channels {
    internal class ItemDescriptor : ItemBase {
        /// <summary>
        /// Starts at 1 and is read again on every ToString call.
        /// </summary>
        internal int Index = 1;

        internal ItemDescriptor() {
        }

        public override string ToString() {
            ItemFormatter formatter = new ItemFormatter(this, Index);
            string text = formatter.ToString();
            return text;
        }
    }
}
