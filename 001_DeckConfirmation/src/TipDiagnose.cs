using System;

namespace DeckConfirmation
{
    /// <summary>
    /// The cropped tip-box frame of the last detection, left null until filled.
    /// </summary>
    public class TipDiagnose
    {
        public Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> rgbImage;
    }
}
