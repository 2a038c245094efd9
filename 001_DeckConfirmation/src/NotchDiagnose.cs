/*
 * Holds two four-slot image arrays, gray edge images and colour user images, whose slots start
 * null.
 */
using System;

namespace DeckConfirmation
{
    public class NotchDiagnose
    {
        public Emgu.CV.Image<Emgu.CV.Structure.Gray, Byte>[] edgeImage = new Emgu.CV.Image<Emgu.CV.Structure.Gray, Byte>[4];
        public Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte>[] userImage = new Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte>[4];
    }
}
