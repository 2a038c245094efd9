/*
 * Plain holders for Emgu CV diagnostic images. SunkenDeckDiagnose keeps four parallel slots that
 * share indexes, and HeightDiagnose keeps one image pair and an integer distance.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.UI;


namespace DeckConfirmation
{
    public class SunkenDeckDiagnose
    {
        public Image<Gray, Byte>[] edgeImage = new Image<Gray, byte>[4];
        public Image<Bgr, Byte>[] userImage = new Image<Bgr, byte>[4];      
        public double[] sizes = new double[4];
    }


    public class HeightDiagnose
    {
        public Image<Gray, Byte> edgeImage;
        public Image<Bgr, Byte> userImage;
        public int distance;
    }
}
