using System;

namespace QuickBooksInterop
{
    sealed class LabeledEntry : EngineException
    {
#region Fields

#endregion

#region Constructors
        /// <summary>
        /// Forwards both arguments unchanged to the EngineException constructor; this subclass adds
        /// no state.
        /// </summary>
        public LabeledEntry(Int32 iAgr, String sDescr) : base(iAgr, sDescr) { } 
#endregion

#region Static Methods
#endregion
    }
}
