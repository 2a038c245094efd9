/*
 * Measures the lighting of one camera frame, or of a saved diagnostic bitmap, and reports it as
 * text. ProcessLightingEvaluation gets the image and has ProcessFourQuadrants describe the middle
 * of each quadrant. It then averages each channel over the whole frame into a rounded B,G,R
 * string. Each quadrant also gets a mean hue from GetHSVAverage, which can open a modal window per
 * quadrant when diagnostic displays are on. Init must supply the ValueClass settings before any
 * processing call.
 */
using System;
using System.Text;
using System.Windows.Forms;

using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.UI;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

using NetIFace;

namespace DeckConfirmation
{
    public class LightingEvaluation
    {
        private ValueClass _valueClass;

        public void Init(ValueClass vc)
        {
            _valueClass = vc;
        }

        /// <summary>
        /// brightness and capture are used only when frames come from the camera. retVal receives
        /// the whole-frame average and retQuadVals the per-quadrant summary.
        /// </summary>
        public void ProcessLightingEvaluation(int brightness, Capture capture, ref string retVal, ref string retQuadVals)
        {
            Image<Bgr, Byte> img = null;

            // Init values
            if (_valueClass.DiagnosticInputFromFiles)
            {
                // If the diagnostic file is missing, img stays null and the quadrant processing
                // below throws NullReferenceException.
                if (File.Exists(_valueClass.DiagnosticFileFolder + "VisionLightingEvaluation.bmp"))
                {
                    img = new Image<Bgr, byte>(_valueClass.DiagnosticFileFolder + "VisionLightingEvaluation.bmp");
                }

            }
            else
            {
                img = StaticClass.AcquireFrame(brightness, ref capture);

                // Saving the live frame under the same name lets a later run replay it through the
                // file branch above.
                if (_valueClass.DiagnosticInputToFiles)
                {
                    Bitmap bmp;
                    bmp = img.ToBitmap();
                    bmp.Save(_valueClass.DiagnosticFileFolder + "VisionLightingEvaluation.bmp", ImageFormat.Bmp);
                }
            }

            ProcessFourQuadrants(img, ref retQuadVals);

            // Get the average
            Bgr avgPixel;
            double avgBlue = 0.0;
            double avgGreen = 0.0;
            double avgRed = 0.0;
            bool first = true;
            // count is how many pixels the running mean covers; it starts at 1 because the first
            // pixel seeds the averages directly.
            int count = 1;

            for (int cols = 0; cols<img.Cols; cols++)
            {
                for (int rows = 0; rows<img.Rows; rows++)
                {
                    avgPixel = img[rows, cols];
                    // Pixels in row 479 are read but left out of the mean; in a 480-row frame that
                    // is the bottom row.
                    if (rows == 479) continue;

                    if (first)
                    {
                        avgBlue = avgPixel.MCvScalar.v0;
                        avgGreen = avgPixel.MCvScalar.v1;
                        avgRed = avgPixel.MCvScalar.v2;
                        first = false;
                    }
                    else
                    {
                        count++;
                        // Incremental mean, avg += (x - avg) / n, with no large running sum.
                        // Example: blue values 10 then 20 give 10, then 10 + (20 - 10) / 2 = 15.
                        avgBlue = avgBlue + (avgPixel.MCvScalar.v0 - avgBlue) / count;
                        avgGreen = avgGreen + (avgPixel.MCvScalar.v1 - avgGreen) / count;
                        avgRed = avgRed + (avgPixel.MCvScalar.v2 - avgRed) / count;
                    }
                }
            }

            // Math.Round rounds halves to even here, so 12.5 becomes 12 and 13.5 becomes 14.
            retVal = Math.Round(avgBlue) + "," + Math.Round(avgGreen) + "," + Math.Round(avgRed);
        }

        /// <summary>
        /// Each quadrant is cut 2 or 3 pixels short on its center-facing edges, and then only its
        /// middle three fifths in each direction is measured. Example for 640x480: the upper left
        /// ROI is 318x238 at (0,0), and its inner rectangle starts at (63,47) and is 189x141. The
        /// lower right ROI starts at (320,240) and is 317x237.
        /// </summary>
        private void ProcessFourQuadrants(Image<Bgr, Byte> img, ref string retVal)
        {
            // Copy the image
            Image<Bgr, Byte> imgDiag0 = img.Clone();
            Image<Bgr, Byte> imgDiag1 = img.Clone();
            Image<Bgr, Byte> imgDiag2 = img.Clone();
            Image<Bgr, Byte> imgDiag3 = img.Clone();

            // Set the upper left
            imgDiag0.ROI = new Rectangle(0, 0, imgDiag0.Width / 2 - 2, imgDiag0.Height / 2 - 2);

            // Set the lower left
            imgDiag1.ROI = new Rectangle(0, imgDiag1.Height / 2, imgDiag1.Width / 2 - 3, imgDiag1.Height / 2 - 3);

            // Set the upper right
            imgDiag2.ROI = new Rectangle(imgDiag2.Width / 2, 0, imgDiag2.Width / 2 - 3, imgDiag2.Height / 2 - 2);

            // Set the lower right
            imgDiag3.ROI = new Rectangle(imgDiag3.Width / 2, imgDiag3.Height / 2, imgDiag3.Width / 2 - 3, imgDiag3.Height / 2 - 3);

            Image<Bgr, Byte> imgDiag00;
            // Copy returns a new image holding just the ROI, so each inner rectangle below is
            // relative to its quadrant, not to the full frame.
            imgDiag00 = imgDiag0.Copy();
            Image<Bgr, Byte> imgDiag11;
            imgDiag11 = imgDiag1.Copy();
            Image<Bgr, Byte> imgDiag21;
            imgDiag21 = imgDiag2.Copy();
            Image<Bgr, Byte> imgDiag31;
            imgDiag31 = imgDiag3.Copy();

            Rectangle rect0 = new Rectangle(
                imgDiag00.Width / 5,
                imgDiag00.Height / 5,
                imgDiag00.Width / 5 * 3,
                imgDiag00.Height / 5 * 3
            );

            Image<Bgr, Byte> imgStatsNew0;
            imgStatsNew0 = imgDiag00.Copy(rect0);

            //
            //  Calculate average
            //
            Bgr avgPx0 = imgStatsNew0.GetAverage();
            // These values are also rounded half to even, and the rounded values are what appear
            // in the text.
            avgPx0.Blue = Math.Round(avgPx0.Blue);
            avgPx0.Green = Math.Round(avgPx0.Green);
            avgPx0.Red = Math.Round(avgPx0.Red);
            Gray avgHSV0 = GetHSVAverage(imgStatsNew0);
            // The parts go in the order UL, LL, UR, LR. Each adds its tag, then B,G,R and the mean
            // hue after HSV:, and each but the last ends with a semicolon.
            retVal = " UL:" + avgPx0.Blue.ToString() + "," + avgPx0.Green.ToString() + "," + avgPx0.Red.ToString() + ",HSV:" + avgHSV0.ToString() + ";";

            
            // For the lower left
            Rectangle rect1 = new Rectangle(
                imgDiag11.Width / 5,
                imgDiag11.Height / 5,
                imgDiag11.Width / 5 * 3,
                imgDiag11.Height / 5 * 3
            );

            Image<Bgr, Byte> imgStatsNew1;
            imgStatsNew1 = imgDiag11.Copy(rect1);

            //
            //  Calculate average
            //
            Bgr avgPx1 = imgStatsNew1.GetAverage();
            avgPx1.Blue = Math.Round(avgPx1.Blue);
            avgPx1.Green = Math.Round(avgPx1.Green);
            avgPx1.Red = Math.Round(avgPx1.Red);
            Gray avgHSV1 = GetHSVAverage(imgStatsNew1);
            retVal = retVal + " LL:" + avgPx1.Blue.ToString() + "," + avgPx1.Green.ToString() + "," + avgPx1.Red.ToString() + ",HSV:" + avgHSV1.ToString() + ";";

            
            // For the upper right
            Rectangle rect2 = new Rectangle(
                imgDiag21.Width / 5,
                imgDiag21.Height / 5,
                imgDiag21.Width / 5 * 3,
                imgDiag21.Height / 5 * 3
            );

            Image<Bgr, Byte> imgStatsNew2;
            imgStatsNew2 = imgDiag21.Copy(rect2);

            //
            //  Calculate average
            //
            Bgr avgPx2 = imgStatsNew2.GetAverage();
            avgPx2.Blue = Math.Round(avgPx2.Blue);
            avgPx2.Green = Math.Round(avgPx2.Green);
            avgPx2.Red = Math.Round(avgPx2.Red);
            Gray avgHSV2 = GetHSVAverage(imgStatsNew2);
            retVal = retVal + " UR:" + avgPx2.Blue.ToString() + "," + avgPx2.Green.ToString() + "," + avgPx2.Red.ToString() + ",HSV:" + avgHSV2.ToString() + ";";

            
            // For the lower right
            Rectangle rect3 = new Rectangle(
                imgDiag31.Width / 5,
                imgDiag31.Height / 5,
                imgDiag31.Width / 5 * 3,
                imgDiag31.Height / 5 * 3
            );

            Image<Bgr, Byte> imgStatsNew3;
            imgStatsNew3 = imgDiag31.Copy(rect3);

            //
            //  Calculate average
            //
            Bgr avgPx3 = imgStatsNew3.GetAverage();
            avgPx3.Blue = Math.Round(avgPx3.Blue);
            avgPx3.Green = Math.Round(avgPx3.Green);
            avgPx3.Red = Math.Round(avgPx3.Red);
            Gray avgHSV3 = GetHSVAverage(imgStatsNew3);
            retVal = retVal + " LR:" + avgPx3.Blue.ToString() + "," + avgPx3.Green.ToString() + "," + avgPx3.Red.ToString() + ",HSV:" + avgHSV3.ToString();
        }

        /// <summary>
        /// Only the hue channel, index 0, is averaged; saturation and value are dropped. For 8-bit
        /// images OpenCV stores hue as half the angle, from 0 to 179.
        /// </summary>
        private Gray GetHSVAverage(Image<Bgr, Byte> img)
        {
            Image<Hsv, Byte> imgHSV = img.Convert<Hsv, Byte>();
            Image<Gray, Byte>[] channels = imgHSV.Split();
            Image<Gray, Byte> imgHue = channels[0];

            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm DAFFormHue = new DisplayAcquiredFrameForm(imgHue.ToBitmap(), @"LightingEvaluation, HSV");
                // ShowDialog blocks until the window is closed, so with displays on, each quadrant
                // halts processing.
                DAFFormHue.ShowDialog();
            }

            return (imgHue.GetAverage());
        }
    }
}
