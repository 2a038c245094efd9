/*
 * Shows a color frame next to two diagnostic images computed from it by ProcessCircle; the
 * constructor builds the image boxes, then fills them.
 */
using MileVia.Shared.Consumables;
using Emgu.CV;
using Emgu.CV.Structure;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DeckConfirmation
{
    public partial class DisplayForDiagnosticsForm : Form
    {
        public DisplayForDiagnosticsForm(Image<Bgr, Byte> frame)
        {
            InitializeComponent();
            // Must follow InitializeComponent, because the image boxes are null until it creates
            // them.
            PopulateDisplay(frame);
        }

        private void PopulateDisplay(Image<Bgr, Byte> frame)
        {

            Image<Gray, Byte> cannyEdges = null;
            ProcessCircle p = new ProcessCircle();
            Image<Gray, Byte> circleImage = null;

            imageBox6.Image = frame;


            // cannyEdges is passed by ref so this call can set the edge image that imageBox9
            // shows.
            circleImage = p.ProcessImg_SpecifyThresholds(frame, 70, 30, ref cannyEdges);

            imageBox9.Image = cannyEdges;
            imageBox10.Image = circleImage;
        }
    }
}
