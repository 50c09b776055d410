namespace App.Channels {
    
    internal sealed class Tally {
        public int Total;
        public int Count;
    }
}
