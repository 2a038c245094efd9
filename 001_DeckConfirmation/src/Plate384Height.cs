using System;
using Emgu.CV.Structure;

namespace DeckConfirmation
{
    /// <summary>
    /// Measures the gap between the left and right vertical edges of a plate and grades it 1, 2 or
    /// 3, or 0 when no gap is measured. Init must be called before Run.
    /// </summary>
    public class Plate384Height
    {
        // These are likely to be important constants for the header file.
        private const int VERT_ALLOWANCE = 5; // Just a Rough estimate.
        private const int MIN_LENGTH_OF_VERTICAL_LINES = 100;
        private const int OFFSET_FROM_EDGE = 30;

        private ValueClass _valueClass;
        private ProcessCircle _pC = new ProcessCircle();
        private HeightDiagnose _hD;
        private bool _diagnose;

        public int Run(bool diagnose, int brightness, Emgu.CV.Capture capture)
        {
            _diagnose = diagnose;

            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> frame = null;

            // A missing Vision384HeightImage.bmp leaves frame null, and Run then gives 0.
            if (_valueClass.DiagnosticInputFromFiles)
            {
                // Read the file from the disk.
                if (System.IO.File.Exists(_valueClass.DiagnosticFileFolder + "Vision384HeightImage.bmp"))
                {
                    Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte> tempFrame =
                        new Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte>(_valueClass.DiagnosticFileFolder + "Vision384HeightImage.bmp");

                    // Frames from file input are already cropped.
                    frame = tempFrame;
                }
            }
            else
            {
                // Acquire frame, correct fish-eye lens issue, and then crop the frame.
                frame = StaticClass.AcquireFrame(brightness, ref capture);

                // Write out the test files to the filesystem if appropriate.
                if (_valueClass.DiagnosticInputToFiles)
                {
                    System.Drawing.Bitmap saveBmp = frame.ToBitmap();
                    saveBmp.Save(_valueClass.DiagnosticFileFolder + "Vision384HeightImage.bmp", System.Drawing.Imaging.ImageFormat.Bmp);
                }
            }

            _hD = new HeightDiagnose();
            if (frame == null)
            {
                return 0;
            }
            return CalcHeight(frame);
        }

        public int CalcHeight(Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte> frame)
        {
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> img = frame.Copy(StaticClass.GetCropSmall(frame.Width, frame.Height));

            if (_diagnose)
            {
                _hD.userImage = img.Copy();
            }

            Emgu.CV.Image<Emgu.CV.Structure.Gray, Byte> imgGray = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_384CALCHEIGHT);

            if (_diagnose)
            {
                // Stored without a copy, so it is the same image object passed to the line search.
                _hD.edgeImage = imgGray;
            }

            int left = 0;
            int right = 0;
            DoHoughLineProcessing(imgGray, ref left, ref right);

            int distance = 0;
            // Edges stay 0 when the Hough transform found no lines, the right edge is 0 when no
            // line lies inside the border strip, and an edge line at x 0 also lands here. The
            // message box blocks until it is dismissed, and the result is then 0.
            if (left == 0 || right == 0)
            {
                System.Windows.Forms.MessageBox.Show("Error in CalcHeight(), edges not found. Camera positioning or cropping is off.");
                distance = 0;
            }
            else
            {
                distance = right - left;
            }




            //--ACCRACY DEFAULT STATE
            int result;
            // The band for 2 is tested first, so the 13.56 and 13.18 limits only apply outside it.
            // With TIP_WELL_WIDTH 20, a gap of 264-271 gives 2, 272 and up gives 3, and 263 and
            // below gives 1.
            if (distance == 0)
            {
                result = 0;
            }
            else if (distance > (StaticClass.TIP_WELL_WIDTH * 13.15)
                        && distance < (StaticClass.TIP_WELL_WIDTH * 13.59))
            {
                result = 2;
            }
            else if (distance > (StaticClass.TIP_WELL_WIDTH * 13.56))
            {
                result = 3;
            }
            else if (distance < (StaticClass.TIP_WELL_WIDTH * 13.18))
            {
                result = 1;
            }
            else
            {
                result = 0;
            }



            if (_diagnose)
            {
                _hD.distance = distance;
                // Markers run 15 pixels above and below the middle row at each edge, joined by a
                // thin line.
                Emgu.CV.Structure.LineSegment2D vertical1 =
                    new Emgu.CV.Structure.LineSegment2D(new System.Drawing.Point(left, (imgGray.Height / 2) - 15), new System.Drawing.Point(left, (imgGray.Height / 2) + 15));
                Emgu.CV.Structure.LineSegment2D vertical2 =
                    new Emgu.CV.Structure.LineSegment2D(new System.Drawing.Point(right, (imgGray.Height / 2) - 15), new System.Drawing.Point(right, (imgGray.Height / 2) + 15));
                Emgu.CV.Structure.LineSegment2D horizontal =
                    new Emgu.CV.Structure.LineSegment2D(new System.Drawing.Point(left, imgGray.Height / 2), new System.Drawing.Point(right, imgGray.Height / 2));
                _hD.userImage.Draw(vertical1, new Emgu.CV.Structure.Bgr(100, 0, 255), 3);
                _hD.userImage.Draw(vertical2, new Emgu.CV.Structure.Bgr(100, 0, 255), 3);
                _hD.userImage.Draw(horizontal, new Emgu.CV.Structure.Bgr(100, 0, 255), 1);
            }
            return result;
        }

        /// <summary>
        /// Edges are left unchanged when no lines are found. Only vertical lines at least 100 long
        /// count, and only P1.X is used as the position. The left edge is the smallest x below
        /// 1000. The right edge is the largest x more than 30 pixels inside the right border. With
        /// no qualifying line the left index stays 0, so that edge falls back to the first line
        /// found, and the right edge is 0.
        /// </summary>
        private void DoHoughLineProcessing(Emgu.CV.Image<Emgu.CV.Structure.Gray, Byte> canny2, ref int leftEdge, ref int rightEdge)
        {
            Emgu.CV.Structure.Gray gray50 = new Emgu.CV.Structure.Gray(50);
            Emgu.CV.Structure.Gray gray20 = new Emgu.CV.Structure.Gray(20);

            // [0] selects the result for the single gray channel.
            LineSegment2D[] HoughLines = canny2.HoughLinesBinary(
            1,//Distance resolution in pixel-related units
            Math.PI / 45, //Angle resolution measured in radians (4 degrees)
            20,//Threshold parameter. A line is returned by the function if the corresponding accumulator value is greater than threshold
            30,//minLineWidth
            10)[0];//maxGapBetweenLines

            if (HoughLines.Length == 0)
            {
                return;
            }

            int lowestLeft = 1000;
            int highestRight = 0;
            int indexLeftEdge = 0;
            int indexRightEdge = 0;
            int ctr = 0;

            foreach (LineSegment2D l in HoughLines)
            {
                if (LineIsVertical(l))
                {
                    if (l.Length >= MIN_LENGTH_OF_VERTICAL_LINES)
                    {
                        if (l.P1.X < lowestLeft)
                        {
                            lowestLeft = l.P1.X;
                            indexLeftEdge = ctr;
                        }
                    }
                }
                ctr++;
            }

            ctr = 0;
            foreach (LineSegment2D l in HoughLines)
            {
                if (LineIsVertical(l))
                {
                    if (l.Length >= MIN_LENGTH_OF_VERTICAL_LINES)
                    {
                        if (l.P1.X > highestRight
                        && l.P1.X < canny2.Width - OFFSET_FROM_EDGE)
                        {
                            highestRight = l.P1.X;
                            indexRightEdge = ctr;
                        }
                    }
                }
                ctr++;
            }
            leftEdge = HoughLines[indexLeftEdge].P1.X;
            rightEdge = highestRight;
        }

        /// <summary>
        /// Vertical means the two end x values differ by at most 5 pixels.
        /// </summary>
        private bool LineIsVertical(LineSegment2D line)
        {
            bool b = true;
            if (Math.Abs(line.P1.X - line.P2.X) > VERT_ALLOWANCE)
            {
                b = false;
            }
            return b;
        }

        public void Init(ValueClass vc)
        {
            _valueClass = vc;
        }

        public void Release()
        {

        }



        /// <summary>
        /// Null before the first Run, and replaced on every Run.
        /// </summary>
        public HeightDiagnose getDiagnose()
        {
            return _hD;
        }
    }
}
