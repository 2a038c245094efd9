/*
 * Holds per-location deck details as three parallel arrays, indexed alike, plus a settable cursor.
 * The constructor keeps the caller's array references, not copies, so later changes to those
 * arrays show through the getters.
 */
namespace DeckConfirmation
{
    public class RecFourDeckDetails
    {
        /// <summary>
        /// Settable cursor into the parallel arrays; nothing here checks it against their lengths.
        /// </summary>
        private int _currIndex;

        private string[] _locationType;
        private int[] _numConsumables;
        private bool[] _hasLid;

        /// <summary>
        /// The three arrays are expected to line up index by index; their lengths are not compared.
        /// </summary>
        public RecFourDeckDetails(string[] locationType, int[] numConsumables, bool[] hasLid)
        {
            _locationType = locationType;
            _numConsumables = numConsumables;
            _hasLid = hasLid;
        }

        public int CurrIndex
        {
            get
            {
                return _currIndex;
            }
            set
            {
                _currIndex = value;
            }
        }

        public string[] LocationType
        {
            get
            {
                return _locationType;
            }
        }
        public int[] numConsumables
        {
            get
            {
                return _numConsumables;
            }
        }
        public bool[] HasLid
        {
            get
            {
                return _hasLid;
            }
        }
    }
}
