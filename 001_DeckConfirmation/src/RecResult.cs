using System;

namespace DeckConfirmation
{
    /// <summary>
    /// The outcome of a four-quadrant recognition: the consumable found and the one expected at each
    /// quadrant, and an error flag per quadrant (set by the caller, which sizes the array).
    /// </summary>
    public class RecResult
    {
        public bool[] errors = new bool[4];
        public string ulActual = "";
        public string llActual = "";
        public string urActual = "";
        public string lrActual = "";
        public string ulExpected = "";
        public string llExpected = "";
        public string urExpected = "";
        public string lrExpected = "";

        /// <summary>
        /// A copy that keeps its own error flags, so the caller can reuse this object for the next
        /// location.
        /// </summary>
        public RecResult Copy()
        {
            RecResult copy = (RecResult)MemberwiseClone();
            copy.errors = errors == null ? null : (bool[])errors.Clone();
            return copy;
        }
    }
}
