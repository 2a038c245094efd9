/*
 * Holds diagnostic results in public four-slot arrays that share an index: colors, average areas,
 * vertical and horizontal counts with their line spacing, the empty1 and empty2 colors, and edge
 * and user images.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Emgu.CV.Structure;
using Emgu.CV;

namespace DeckConfirmation
{
    public class RecDiagnose
    {
        public Bgr[] color = new Bgr[4];
        public double[] avgArea = new double[4];
        public int[] vertical = new int[4];
        public double[] verticalLinespace = new double[4];
        public int[] horizontal = new int[4];
        public double[] horizontalLinespace = new double[4];
        public Bgr[] empty1 = new Bgr[4];
        public Bgr[] empty2 = new Bgr[4];
        /// <summary>
        /// Image slots start null and must be assigned before use.
        /// </summary>
        public Image<Gray, Byte>[] edgeImage = new Image<Gray,Byte>[4];
        public Image<Bgr, Byte>[] userImage = new Image<Bgr, Byte>[4];

        public RecDiagnose()
        {

        }
    }
}
