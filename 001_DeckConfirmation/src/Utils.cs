/*
 * Maps sequence numbers to deck labels in rows of four: 1-4 to A, 5-8 to B, 9-12 to C.
 */
using System;



namespace DeckConfirmation
{
    public class Utils
    {
        public static string ConvertSequenceNumToDeckLocation(ref Int16 seqNum)
        {
            if (seqNum < 5) return "A" + Convert.ToString(seqNum);
            if (seqNum < 9) return "B" + Convert.ToString(seqNum - 4);
            if (seqNum < 13) return "C" + Convert.ToString(seqNum - 8);

            // Numbers from 13 up throw; zero and negatives fall into row A, so 0 gives "A0".
            throw new Exception("Unknown sequenceNumber");
        }
    }
}
