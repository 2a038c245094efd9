/*
 * Checks whether a consumable's notched corner sits at the expected corner, using a camera frame
 * or a saved diagnostic bitmap. Run gets the image, makes a fresh NotchDiagnose, and hands off to
 * FindNotch, which crops the frame and picks a finder by consumable type. Most finders build an
 * edge image with ProcessCircle, find the consumable's four edges with the GetTop/GetSide helpers,
 * step inward from the expected corner by fractions of TIP_WELL_WIDTH, and sample edge pixels
 * there. The 96-well finder instead matches well outlines against a reference image and steps
 * outward from the outermost matched well. Each finder returns the expected corner on success or
 * -1 otherwise, and draws markers into the shared NotchDiagnose, which getDiagnose returns; Init
 * must run before Run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using System.IO;
using System.Text;
using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.CvEnum;
using Emgu.CV.Reflection;
using Emgu.CV.VideoSurveillance;
using System.Drawing.Imaging;


namespace DeckConfirmation
{
    /// <summary>
    /// One instance keeps the settings object, the edge processor and the diagnostic images of the
    /// latest Run, so calls on one instance are not independent.
    /// </summary>
    public class Notch
    {
        /// <summary>
        /// Set only by Init; Run and FindNotch96DWP_Square read its diagnostic flags and folder, so
        /// Init must be called before either.
        /// </summary>
        private ValueClass _valueClass;
        //variables
        private NotchDiagnose _nD;
        /// <summary>
        /// One edge processor, reused by every finder through ProcessImg with the notch-finding
        /// mode.
        /// </summary>
        private ProcessCircle _pC = new ProcessCircle();

        /// <summary>
        /// Copied from Run's argument; when true the finders draw extra sample markers. Some
        /// markers are drawn whatever its value.
        /// </summary>
        bool _diagnose;


        public Notch()
        {
        }

        /// <summary>
        /// Loads the image, resets the diagnostic images, then returns FindNotch's corner index (0
        /// to 3) or -1.
        /// </summary>
        public int Run(bool diagnose, double type, int expectedCorner, int brightness, Capture capture, int numStackedConsumables)
        {
            _diagnose = diagnose;

            Image<Bgr, byte> img = null;

            // When input comes from files, the camera is not touched, and any saved notch bitmap
            // in the diagnostic folder is used instead.
            if (_valueClass.DiagnosticInputFromFiles)
            {
                // The folder string is joined straight to the file name, so it must end with its
                // own path separator.
                if (File.Exists(_valueClass.DiagnosticFileFolder + "VisionNotchImage.bmp"))
                {
                    img = new Image<Bgr, byte>(_valueClass.DiagnosticFileFolder + "VisionNotchImage.bmp");
                }
            }
            else
            {
                // Takes a live frame at the given brightness; the capture is passed by reference,
                // so the helper may replace the caller's capture object.
                img = StaticClass.AcquireFrame(brightness, ref capture);

                // Saving to the same file name that the file-input branch reads lets a later run
                // replay this exact frame.
                if (_valueClass.DiagnosticInputToFiles)
                {
                    Bitmap bmp = img.ToBitmap();
                    bmp.Save(_valueClass.DiagnosticFileFolder + "VisionNotchImage.bmp", ImageFormat.Bmp);
                }
            }

            // A new NotchDiagnose on every run, so no markers or images from an earlier run carry
            // over; it must exist before FindNotch writes into it.
            _nD = new NotchDiagnose();

            // With the image, only the consumable type and the expected corner steer the search.
            return FindNotch(img, type, expectedCorner, numStackedConsumables);

        } // End Run

        /// <summary>
        /// Crops the frame by consumable type, stores the crop as the first user image, and hands
        /// it to the matching finder. A type matching no branch leaves the result at -1.
        /// </summary>
        public int FindNotch(Image<Bgr, byte> frame, double type, int expectedCorner, int numStackedConsumables)
        {
            // Work on a clone so that setting the ROI here does not change the caller's frame.
            Image<Bgr, Byte> neu = frame.Clone();
            Image<Bgr, Byte> img;
                                /**
                                 * RESERVOIRS (4 and 12) are only 8mm tall x 27mm wide. The notched corner was getting missed.
                                 * For the RESERVOIRS the whole consumable is used, not just part as with the multiwells
                                 **/
            if (type == StaticClass.RESERVOIR_4TALL || type == StaticClass.RESERVOIR_12TALL ||
                type == StaticClass.PLATE_96DEEPWELL_SQUARE || type == StaticClass.PLATE_96DEEPWELL_CIRCLE)
            {
                // The large crop is used for the tall reservoirs and both deep-well plates; every
                // other type gets the small crop.
                neu.ROI = StaticClass.GetCropLarge(frame.Width, frame.Height);
                img = neu.Clone();
            }
            else
            {
                // The small-crop copy in img is used only by the 96-well branch; every other
                // finder below gets neu with its ROI set.
                neu.ROI = StaticClass.GetCropSmall(frame.Width, frame.Height);
                img = neu.Clone();
                img = img.Copy();
            }
            // Base image for the user-facing markers; the 96-well branch overwrites it with a
            // quadrant.
            _nD.userImage[0] = neu.Copy();

            // Stays -1 when the type or, for the 96-well plate, the expected corner matches no
            // branch.
            int result = -1;

            // Only the 96-well plate is split into quadrants, and only the quadrant for the
            // expected corner is searched.
            if (type == StaticClass.PLATE_96)
            {
                Image<Bgr, Byte> upLt = img.Clone();
                Image<Bgr, Byte> lwLt = img.Clone();
                Image<Bgr, Byte> upRt = img.Clone();
                Image<Bgr, Byte> lwRt = img.Clone();
                //top left
                upLt.ROI = new Rectangle(0, 0, (upLt.Width / 2) - 2, (upLt.Height / 2) - 2);
                // Quadrants start at half width and half height and are shrunk by 2 or 3 pixels.
                // For a 200 x 150 crop: upper left (0,0,98,73), lower left (0,75,97,72), upper
                // right (100,0,97,73), lower right (100,75,97,72).
                lwLt.ROI = new Rectangle(0, (lwLt.Height / 2), (lwLt.Width / 2) - 3, (lwLt.Height / 2) - 3);
                upRt.ROI = new Rectangle((upRt.Width / 2), 0, (upRt.Width / 2) - 3, (upRt.Height / 2) - 2);
                lwRt.ROI = new Rectangle((lwRt.Width / 2), (lwRt.Height / 2), (lwRt.Width / 2) - 3, (lwRt.Height / 2) - 3);

                // Cloning after setting the ROI gives each quadrant image its own size, so later
                // coordinates count from the quadrant's own corner.
                Image<Bgr, Byte> upLtImg = upLt.Clone();
                Image<Bgr, Byte> lwLtImg = lwLt.Clone();
                Image<Bgr, Byte> upRtImg = upRt.Clone();
                Image<Bgr, Byte> lwRtImg = lwRt.Clone();

                // All four quadrants are stored so the diagnostic view shows each one, though only
                // one is searched.
                _nD.userImage[0] = upLtImg.Copy();
                _nD.userImage[1] = lwLtImg.Copy();
                _nD.userImage[2] = upRtImg.Copy();
                _nD.userImage[3] = lwRtImg.Copy();

                // Corner codes: 0 upper left, 1 lower left, 2 upper right, 3 lower right. Any
                // other value searches nothing and returns -1.
                if (expectedCorner == 0)
                {
                    result = FindNotch96(upLtImg, 0);
                }
                else if (expectedCorner == 1)
                {
                    result = FindNotch96(lwLtImg, 1);
                }
                else if (expectedCorner == 2)
                {
                    result = FindNotch96(upRtImg, 2);
                }
                else if (expectedCorner == 3)
                {
                    result = FindNotch96(lwRtImg, 3);
                }
            }
            else if (type == StaticClass.RESERVOIR_4)
            {
                // The 4-reservoir uses its own edge helpers with narrower scan bands; it gets the
                // small crop because it is not in the large-crop list above.
                result = FindNotch4(neu, expectedCorner);
            }
            else if (type == StaticClass.RESERVOIR_12 || type == StaticClass.RESERVOIR_12TALL || type == StaticClass.RESERVOIR_4TALL)
            {
                // The plain 12-reservoir gets the small crop here, and both tall reservoirs get
                // the large crop, but all three share one finder.
                result = FindNotch12(neu, expectedCorner);
            }
            else if (type == StaticClass.PLATE_384)
            {
                result = FindNotch384(neu, expectedCorner);
            }
            else if(type == StaticClass.PLATE_96DEEPWELL_SQUARE)
            {
                result = FindNotch96DWP_Square(neu, expectedCorner);
            }
            else if(type == StaticClass.PLATE_96DEEPWELL_CIRCLE)
            {
                result = FindNotch96DWP_Circle(neu, expectedCorner);
            }
            return result;
        } // End FindNotch

        /// <summary>
        /// Locates the plate edges with the 12-reservoir helpers, steps inward from the expected
        /// corner, and returns the corner when any sampled pixel near that spot is an edge.
        /// </summary>
        public int FindNotch384(Image<Bgr, Byte> img, int expectedCorner)
        {

            // Pixels above 200 in this grayscale result are treated as edge pixels by every check
            // below.
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);

            // The stored edge image is copied before the corner dots are drawn, so it does not
            // show them.
            _nD.edgeImage[0] = canny.Copy();
            // get sides and top and bottom
            int left = GetSide12(canny, true);
            // Each helper returns 0 when it finds no confirmed edge, which puts that edge on the
            // crop border.
            int right = GetSide12(canny, false);
            int lstTop = GetTop12(canny, true);
            int lstBottom = GetTop12(canny, false);

            // draw these to see what is found
            canny.Draw(new CircleF(new Point(left, lstTop), 1), new Gray(200), 3);
            // The dots are drawn at gray 200, which is not above the 200 threshold, so they cannot
            // be counted as edges by the sampling below.
            canny.Draw(new CircleF(new Point(left, lstBottom), 1), new Gray(200), 3);
            canny.Draw(new CircleF(new Point(right, lstTop), 1), new Gray(200), 3);
            canny.Draw(new CircleF(new Point(right, lstBottom), 1), new Gray(200), 3);

            // calculate center from sides and top and bottom
            Point pTopLeft = new Point(left + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.34)), lstTop + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.30)));
            // Inward offsets are 0.34 and 0.30 of TIP_WELL_WIDTH, rounded to the nearest even
            // integer on ties. For example, with a width of 40: 13.6 rounds to 14 and 12 stays 12,
            // so the upper-left spot is (left + 14, top + 12).
            Point pBottomLeft = new Point(left + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.34)), lstBottom - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.30)));
            Point pTopRight = new Point(right - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.34)), lstTop + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.30)));
            Point pBottomRight = new Point(right - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.34)), lstBottom - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.30)));

            try
            {
                Point p = pTopLeft;
                // The sign of each offset points inward from its corner, so bottom and right spots
                // subtract and top and left spots add. An unknown corner code keeps the upper-left
                // spot.
                if (expectedCorner == 0)
                    p = pTopLeft;
                else if (expectedCorner == 1)
                    p = pBottomLeft;
                else if (expectedCorner == 2)
                    p = pTopRight;
                else if (expectedCorner == 3)
                    p = pBottomRight;

                CircleF center = new CircleF(p, 2);

                // The edge lines go on the user image, so the diagnostic view shows where the four
                // edges were found.
                DrawEdgesOfConsumable(lstTop, lstBottom, left, right);

                // see if we can see if we found the notch
                for (int a = -4; a < 5; a++)
                {
                    // Samples nine columns, p.X - 4 to p.X + 4, on two rows, p.Y and p.Y - 2, and
                    // stops at the first edge pixel.
                    MCvScalar color = canny.GetPixelColor(new Point(p.X + a, p.Y)).MCvScalar;
                    CircleF point = new CircleF(new Point(p.X + a, p.Y), 1);
                    MCvScalar color2 = canny.GetPixelColor(new Point(p.X + a, p.Y - 2)).MCvScalar;
                    CircleF point2 = new CircleF(new Point(p.X + a, p.Y - 2), 1);
                    if (_diagnose)
                    {
                        _nD.edgeImage[0].Draw(point, new Gray(200), 2);
                        _nD.edgeImage[0].Draw(point2, new Gray(200), 2);
                    }

                    // One bright pixel in either row is enough to accept the corner.
                    if (color.v0 > 200 || color2.v0 > 200)
                    {
                        if (_diagnose)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(System.Drawing.Color.Green), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(System.Drawing.Color.Green), 5);
                        }
                        return expectedCorner;
                    }
                    else
                    {
                        // The miss marker is drawn only at the last column, which is reached only
                        // when no sample was an edge.
                        if (a == 4)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(100, 0, 255), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(100, 0, 255), 5);
                        }
                    }
                }

            }
            catch (Exception e)
            {
                // Any exception, including one from a sample outside the image, is logged and the
                // method falls through to -1.
                Console.WriteLine("Error in Notch.FindNotch384(): " + e.Message);
            }
            return -1;
        } // end FindNotch384


        /// <summary>
        /// Same sampling scheme as the 384-well finder but with the 4-reservoir edge helpers, other
        /// offsets, and seven columns to the right of the spot.
        /// </summary>
        public int FindNotch4(Image<Bgr, Byte> img, int expectedCorner)
        {
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);
            // for setup graphing
            int top1 = GetTop4(canny, true);
            // GetTop4 and GetSide4 search only near the crop borders (outer sixth vertically,
            // outer eighth horizontally), working inward from just inside that band.
            int top2 = GetTop4(canny, false);
            int left1 = GetSide4(canny, true);
            int left2 = GetSide4(canny, false);
            // view lines where top etc were found 
            canny.Draw(new CircleF(new Point(canny.Width / 2, top1), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(canny.Width / 2, top2), 2), new Gray(255), 2);
            // These marks use gray 255, above the edge threshold, so they appear in the stored
            // edge image and in the image sampled below.
            canny.Draw(new CircleF(new Point(left1, canny.Height / 2), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(left2, canny.Height / 2), 2), new Gray(255), 2);

            // Copied after the edge marks, so the diagnostic edge image shows them.
            _nD.edgeImage[0] = canny.Copy();
            // calculate center from sides and top and bottom
            Point pTopLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            // Offsets are 0.35 across and 0.50 down or up; with a TIP_WELL_WIDTH of 40 that is 14
            // and 20 pixels, so the lower-right spot is (left2 - 14, top2 - 20).
            Point pBottomLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.5)));
            Point pTopRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pBottomRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));

            try
            {
                Point p = pTopLeft;
                // An unknown corner code keeps the upper-left spot.
                if (expectedCorner == 0)
                    p = pTopLeft;
                else if (expectedCorner == 1)
                    p = pBottomLeft;
                else if (expectedCorner == 2)
                    p = pTopRight;
                else if (expectedCorner == 3)
                    p = pBottomRight;

                CircleF center = new CircleF(p, 2);
                DrawEdgesOfConsumable(top1, top2, left1, left2);

                // see if it's on the canny
                for (int a = 0; a < 7; a++)
                {
                    // Checks columns p.X to p.X + 6 on row p.Y and the row just above it; the
                    // first edge pixel accepts the corner.
                    MCvScalar color = canny.GetPixelColor(new Point(p.X + a, p.Y)).MCvScalar;
                    CircleF point = new CircleF(new Point(p.X + a, p.Y), 1);
                    MCvScalar color2 = canny.GetPixelColor(new Point(p.X + a, p.Y - 1)).MCvScalar;
                    CircleF point2 = new CircleF(new Point(p.X + a, p.Y - 3), 1);
                    if (_diagnose)
                    {
                        _nD.edgeImage[0].Draw(point, new Gray(200), 2);
                        _nD.edgeImage[0].Draw(point2, new Gray(200), 2);
                    }
                    if (color.v0 > 200 || color2.v0 > 200)
                    {
                        if (_diagnose)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(System.Drawing.Color.Green), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(System.Drawing.Color.Green), 5);
                        }
                        // Success returns the corner that was asked for; this method never reports
                        // a different corner.
                        return expectedCorner;
                    }
                    else
                    {
                        // Reached only when all seven columns missed.
                        if (a == 6)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(100, 0, 255), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(100, 0, 255), 5);
                        }

                    }
                }

            }
            catch (Exception e)
            {
                // Exceptions are logged and end as -1.
                Console.WriteLine("Error in Notch.FindNotch4(): " + e.Message);
            }
            return -1;
        } // End FindNotch4

        /// <summary>
        /// Unlike the 384-well and 4-reservoir finders, this accepts the corner only when none of
        /// the sampled pixels is an edge.
        /// </summary>
        public int FindNotch12(Image<Bgr, Byte> img, int expectedCorner)
        {
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);

            // for setup graphing
            int top1 = GetTop12(canny, true);
            // top2 is the bottom edge and left2 the right edge; the names come from the shared
            // helpers' bool argument.
            int top2 = GetTop12(canny, false);
            int left1 = GetSide12(canny, true);
            int left2 = GetSide12(canny, false);

            // view lines where top etc were found 
            canny.Draw(new CircleF(new Point(canny.Width / 2, top1), 2), new Gray(255), 4);
            // Edge marks drawn at 255 with thickness 4 sit on the image that is sampled below.
            canny.Draw(new CircleF(new Point(canny.Width / 2, top2), 2), new Gray(255), 4);
            canny.Draw(new CircleF(new Point(left1, canny.Height / 2), 2), new Gray(255), 4);
            canny.Draw(new CircleF(new Point(left2, canny.Height / 2), 2), new Gray(255), 4);

            // The stored edge image holds the edge marks but not the sample dots drawn later under
            // _diagnose.
            _nD.edgeImage[0] = canny.Copy();
            // calculate center from sides and top and bottom

            Point pTopLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.31)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.47)));
            // Offsets are 0.31 across and 0.47 down or up of TIP_WELL_WIDTH; with a width of 40
            // that is 12.4 to 12 and 18.8 to 19.
            Point pBottomLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.31)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.47)));
            Point pTopRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.31)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.47)));
            Point pBottomRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.31)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.47)));

            try
            {
                 Point p = pTopLeft;
                if (expectedCorner == 0)
                {
                    p = pTopLeft;
                }
                else if (expectedCorner == 1)
                {
                    p = pBottomLeft;
                }
                else if (expectedCorner == 2)
                {
                    p = pTopRight;
                }
                else if (expectedCorner == 3)
                {
                    p = pBottomRight;
                }

                CircleF center = new CircleF(p, 2);

                DrawEdgesOfConsumable(top1, top2, left1, left2);

                // The red circle marks the computed spot whatever the outcome.
                _nD.userImage[0].Draw(center, new Bgr(Color.Red), 2);

                // Starts true and can only turn false, so one edge pixel anywhere in the scan
                // rejects the corner.
                bool areGood = true;
                CircleF point;
                CircleF point2;
                // see if it's on the canny
                for (int a = 0; a < 15; a++)
                {
                    // Scans fifteen columns, p.X to p.X + 14, on rows p.Y and p.Y - 1, without
                    // stopping early.
                    MCvScalar color = canny.GetPixelColor(new Point(p.X + a, p.Y)).MCvScalar;
                    point = new CircleF(new Point(p.X + a, p.Y), 2);
                    MCvScalar color2 = canny.GetPixelColor(new Point(p.X + a, p.Y - 1)).MCvScalar;
                    point2 = new CircleF(new Point(p.X + a, p.Y - 1), 2);
                    if (_diagnose)
                    {
                        _nD.edgeImage[0].Draw(point, new Gray(200), 2);
                        _nD.edgeImage[0].Draw(point2, new Gray(200), 2);
                    }
                    if (color.v0 > 200 || color2.v0 > 200)
                    {
                        // No break here, so every sample is still drawn when diagnosing.
                        areGood = false;
                    }
                } // End for
                // The result markers are placed at the spot itself, not at the sampled columns.
                point = new CircleF(new Point(p.X, p.Y), 1);
                point2 = new CircleF(new Point(p.X, p.Y - 3), 1);
                // The corner is returned only when the whole strip is free of edges.
                if (areGood)
                {
                    _nD.userImage[0].Draw(point, new Bgr(System.Drawing.Color.Green), 5);
                    _nD.userImage[0].Draw(point2, new Bgr(System.Drawing.Color.Green), 5);
                   
                    return expectedCorner;
                }
                else
                {
                   
                    _nD.userImage[0].Draw(point, new Bgr(100, 0, 255), 5);
                    _nD.userImage[0].Draw(point2, new Bgr(100, 0, 255), 5);
                }
            }
            catch (Exception e)
            {
                // Exceptions are logged and end as -1.
                Console.WriteLine("Error in Notch.FindNotch12(): " + e.Message);

            }
            return -1;
        } // End FindNotch12

        /// <summary>
        /// Uses the 96-plate edge helpers and, like the 12-reservoir finder, accepts the corner
        /// only when the sampled strip has no edge pixels.
        /// </summary>
        public int FindNotch96DWP_Square(Image<Bgr, Byte> img, int expectedCorner)
        {
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);

            // With displays turned on, the edge image is shown first, and the search goes on only
            // after ShowDialog returns.
            if(_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm disp = new DisplayAcquiredFrameForm(canny.ToBitmap(), "FindNotch96DWP_Square, Canny");
                disp.ShowDialog();
            }

            // for setup graphing
            int top1 = GetTop96(canny, true);
            // GetTop96 and GetSide96 search the same border bands as the 4-reservoir helpers.
            int top2 = GetTop96(canny, false);
            int left1 = GetSide96(canny, true);
            int left2 = GetSide96(canny, false);

            // view lines where top etc were found 
            canny.Draw(new CircleF(new Point(canny.Width / 2, top1), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(canny.Width / 2, top2), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(left1, canny.Height / 2), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(left2, canny.Height / 2), 2), new Gray(255), 2);

            // Holds the 255 edge marks drawn just above.
            _nD.edgeImage[0] = canny.Copy();
            CircleF center;
            // calculate center from sides and top and bottom
            Point pTopLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), 
                top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            // Same 0.35 and 0.50 offsets as the 4-reservoir finder.
            Point pBottomLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), 
                top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pTopRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), 
                top1 +Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pBottomRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.35)), 
               top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));

            try
            {
                Point p = pTopLeft;
               
                if (expectedCorner == 0)
                {
                    p = pTopLeft;

                }
                else if (expectedCorner == 1)
                {
                    p = pBottomLeft;

                }
                else if (expectedCorner == 2)
                {
                    p = pTopRight;

                }
                else if (expectedCorner == 3)
                {
                    p = pBottomRight;

                }

                 center = new CircleF(p, 2);
                DrawEdgesOfConsumable(top1, top2, left1, left2);
                // Red circle at the computed spot, drawn on every pass.
                _nD.userImage[0].Draw(center, new Bgr(Color.Red), 2);


                // One edge pixel in the strip is enough to make this false.
                bool areGood = true;
                CircleF point;
                CircleF point2;
                // see if it's on the canny
                for (int a = 0; a < 15; a++)
                {
                    // Fifteen columns to the right of the spot on rows p.Y and p.Y - 1, all
                    // checked with no early exit.
                    MCvScalar color = canny.GetPixelColor(new Point(p.X + a, p.Y)).MCvScalar;
                    point = new CircleF(new Point(p.X + a, p.Y), 1);
                    MCvScalar color2 = canny.GetPixelColor(new Point(p.X + a, p.Y - 1)).MCvScalar;
                    point2 = new CircleF(new Point(p.X + a, p.Y - 3), 1);

                    if (_diagnose)
                    {
                        _nD.edgeImage[0].Draw(point, new Gray(200), 2);
                        _nD.edgeImage[0].Draw(point2, new Gray(200), 2);
                    }
                    if (color.v0 > 200 || color2.v0 > 200)
                    {
                        areGood = false;
                    }
                } // End for

                point = new CircleF(new Point(p.X, p.Y), 1);
                point2 = new CircleF(new Point(p.X, p.Y - 3), 1);
                // No edge in the strip means the notch was found at the expected corner.
                if (areGood)
                {
                    _nD.userImage[0].Draw(point, new Bgr(System.Drawing.Color.Green), 5);
                    _nD.userImage[0].Draw(point2, new Bgr(System.Drawing.Color.Green), 5);
                    return expectedCorner;
                }
                else
                {
                    _nD.userImage[0].Draw(point, new Bgr(100, 0, 255), 5);
                    _nD.userImage[0].Draw(point2, new Bgr(100, 0, 255), 5);
                }
            }catch(Exception e)
            {
                // Exceptions are logged and end as -1.
                Console.WriteLine("Error in Notch.FindNotch96DWP_Square(): "+e.Message);
            }
            return -1;
        } // End FindNotch96DWP_Square

        /// <summary>
        /// Draws the four found edges on the first user image as 100-pixel lines that always span
        /// coordinates 20 to 120, whatever the crop size.
        /// </summary>
        private void DrawEdgesOfConsumable(int top, int bottom, int left, int right)
        {
            // A top or bottom of 0 from a failed edge search puts the line on the crop's top row.
            LineSegment2D topLine = new LineSegment2D(new Point(20, top), new Point(120, top));
            _nD.userImage[0].Draw(topLine, new Bgr(100, 0, 255), 2);
            LineSegment2D bottomLine = new LineSegment2D(new Point(20, bottom), new Point(120, bottom));
            _nD.userImage[0].Draw(bottomLine, new Bgr(100, 0, 255), 2);
            LineSegment2D leftLine = new LineSegment2D(new Point(left, 20), new Point(left, 120));
            _nD.userImage[0].Draw(leftLine, new Bgr(100, 0, 255), 2);
            LineSegment2D rightLine = new LineSegment2D(new Point(right, 20), new Point(right, 120));
            _nD.userImage[0].Draw(rightLine, new Bgr(100, 0, 255), 2);
        }

        /// <summary>
        /// Uses the deep-well edge helpers with a 0.38 inward offset and, like the 4-reservoir
        /// finder, accepts on the first edge pixel found.
        /// </summary>
        public int FindNotch96DWP_Circle(Image<Bgr, Byte> img, int expectedCorner)
        {
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);

            // for setup graphing
            int top1 = GetTop96(canny, true);
            int top2 = GetTop96(canny, false);
            int left1 = GetSide96(canny, true);
            int left2 = GetSide96(canny, false);

            // view lines where top etc were found 
            canny.Draw(new CircleF(new Point(canny.Width / 2, top1), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(canny.Width / 2, top2), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(left1, canny.Height / 2), 2), new Gray(255), 2);
            canny.Draw(new CircleF(new Point(left2, canny.Height / 2), 2), new Gray(255), 2);

            _nD.edgeImage[0] = canny.Copy();
            // calculate center from sides and top and bottom
            Point pTopLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.38)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pBottomLeft = new Point(left1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.38)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pTopRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.38)), top1 + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
            Point pBottomRight = new Point(left2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.38)), top2 - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.50)));
         
            try
            {
                Point p = pTopLeft;
       
                // An unknown corner code keeps the upper-left spot.
                if (expectedCorner == 0)
                {
                    p = pTopLeft;
                }
                else if (expectedCorner == 1)
                {
                    p = pBottomLeft;
                }
                else if (expectedCorner == 2)
                {
                    p = pTopRight;
                }
                else if (expectedCorner == 3)
                {
                    p =pBottomRight;
                }

                CircleF center = new CircleF(p, 2);
                
                DrawEdgesOfConsumable(top1, top2, left1, left2);

                // see if it's on the canny
                for (int a = 0; a < 7; a++)
                {
                    // Seven columns, p.X to p.X + 6, on rows p.Y and p.Y - 1.
                    MCvScalar color = canny.GetPixelColor(new Point(p.X + a, p.Y)).MCvScalar;
                    CircleF point = new CircleF(new Point(p.X + a, p.Y), 1);
                    MCvScalar color2 = canny.GetPixelColor(new Point(p.X + a, p.Y - 1)).MCvScalar;
                    CircleF point2 = new CircleF(new Point(p.X + a, p.Y - 3), 1);

                    if (_diagnose)
                    {
                        _nD.edgeImage[0].Draw(point, new Gray(200), 2);
                        _nD.edgeImage[0].Draw(point2, new Gray(200), 2);
                    }
                    // First edge pixel in either row accepts the expected corner.
                    if (color.v0 > 200 || color2.v0 > 200)
                    {
                        if (_diagnose)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(System.Drawing.Color.Green), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(System.Drawing.Color.Green), 5);
                        }
                        return expectedCorner;
                    }
                    else
                    {
                        // Reached only when no column hit an edge.
                        if (a == 6)
                        {
                            _nD.userImage[0].Draw(point, new Bgr(100, 0, 255), 5);
                            _nD.userImage[0].Draw(point2, new Bgr(100, 0, 255), 5);
                        }

                    }
                }
        
            }
            catch (Exception e)
            {
                // Exceptions are logged and end as -1.
                Console.WriteLine("Error in Notch.FindNotch96DWP_Circle(): " + e.Message);
            }
            return -1;
        } // End FindNotch96DWP_Circle


        /* Get Top, Side and Bottom of PLATE type consumables */
        public int GetTop12(Image<Gray, byte> canny, bool top)
        {
            // Scans rows in the outer quarter, from row 0 down for the top or from the last rows
            // up for the bottom, at the column a quarter of the way across, for an edge pixel.
            for (int y = 0; y < canny.Height / 4; y++)
            {
                int j;
                if (top)
                    j = y;
                else
                    j = canny.Height - y;
                // A hit at the quarter column must be confirmed at three-fifths and four-fifths of
                // the width before it is accepted.
                if (canny.GetPixelColor(new Point(canny.Width / 4, j)).MCvScalar.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int ww = j - 2; ww < j + 3; ww++)
                    {
                        if (ww < 0)
                            ww = 0;
                        if (ww > canny.Height)
                            break;
                        // Confirmation window is two rows each side of j (j - 2 to j + 2); the row
                        // returned is the one confirmed here, not j itself.
                        if (canny.GetPixelColor(new Point((canny.Width / 5) * 3, ww)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int zz = ww - 2; zz < ww + 3; zz++)
                            {
                                if (zz < 0)
                                    zz = 0;
                                // The third check uses a window of two rows around ww at
                                // four-fifths of the width.
                                if (canny.GetPixelColor(new Point((canny.Width / 5) * 4, zz)).MCvScalar.v0 > 200)
                                    return ww;
                            }
                        }
                    }

                }
            }
            // 0 means no confirmed edge in the scanned quarter, which callers treat as an edge at
            // the crop border.
            return 0;
        }
        /// <summary>
        /// Scans columns in the outer third at a quarter of the height, from column 0 for the left
        /// or from the right border inward, and confirms at three-fifths and four-fifths of the
        /// height.
        /// </summary>
        public int GetSide12(Image<Gray, byte> canny, bool left)
        {
            for (int z = 0; z < canny.Width / 3; z++)
            {
                int k;
                if (left)
                    k = z;
                else
                    k = canny.Width - z;
                // The first column with an edge pixel starts the confirmation; later columns are
                // checked only if it fails.
                if (canny.GetPixelColor(new Point(k, canny.Height / 4)).MCvScalar.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int a = k - 5; a < k + 5; a++)
                    {
                        if (a < 0)
                            a = 0;
                        if (a > canny.Width)
                            break;
                        // Window is five columns left and four right (k - 5 to k + 4), and the
                        // returned column is the one confirmed at three-fifths height.
                        if (canny.GetPixelColor(new Point(a, (canny.Height / 5) * 3)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int b = a - 5; b < a + 5; b++)
                            {
                                if (b < 0)
                                    b = 0;
                                // The last check at four-fifths height uses the same five-left,
                                // four-right window around a.
                                if (canny.GetPixelColor(new Point(b, (canny.Height / 5) * 4)).MCvScalar.v0 > 200)
                                    return a;
                            }
                        }
                    }
                }
            }
            // 0 means no confirmed side in the outer third.
            return 0;
        }

        /// <summary>
        /// Same three-point confirmation as GetTop12, but scans only the outer sixth, starting just
        /// inside it and moving toward the border, with a window of five rows above and four below.
        /// </summary>
        public int GetTop4(Image<Gray, byte> canny, bool top)
        {
            // For a height of 120: the top scan checks rows 21 down to 2, and the bottom scan rows
            // 99 up to 118.
            for (int y = 0; y < canny.Height / 6; y++)
            {
                int j;
                if (top)
                    j = (canny.Height / 6) - y + 1;
                else
                    j = ((canny.Height / 6) * 5) + y - 1;
                // The first check is at the quarter-width column, and confirmation is at
                // three-fifths and four-fifths of the width.
                if (canny.GetPixelColor(new Point(canny.Width / 4, j)).MCvScalar.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int ww = j - 5; ww < j + 5; ww++)
                    {
                        if (ww < 0)
                            ww = 0;
                        if (ww > canny.Height)
                            break;
                        if (canny.GetPixelColor(new Point((canny.Width / 5) * 3, ww)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int zz = ww - 5; zz < ww + 5; zz++)
                            {
                                if (zz < 0)
                                    zz = 0;
                                if (canny.GetPixelColor(new Point((canny.Width / 5) * 4, zz)).MCvScalar.v0 > 200)
                                    return ww;
                            }
                        }
                    }

                }
            }
            return 0;
        }
        /// <summary>
        /// Same code as GetTop4; the deep-well plate finders call this one.
        /// </summary>
        public int GetTop96(Image<Gray, byte> canny, bool top)
        {
            for (int y = 0; y < canny.Height / 6; y++)
            {
                int j;
                if (top)
                    j = (canny.Height / 6) - y + 1;
                else
               
                    j = ((canny.Height / 6) * 5) + y - 1;
                if (canny.GetPixelColor(new Point(canny.Width / 4, j)).MCvScalar.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int ww = j - 5; ww < j + 5; ww++)
                    {
                        if (ww < 0)
                            ww = 0;
                        if (ww > canny.Height)
                            break;
                        if (canny.GetPixelColor(new Point((canny.Width / 5) * 3, ww)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int zz = ww - 5; zz < ww + 5; zz++)
                            {
                                if (zz < 0)
                                    zz = 0;
                                if (canny.GetPixelColor(new Point((canny.Width / 5) * 4, zz)).MCvScalar.v0 > 200)
                                    return ww;
                            }
                        }
                    }

                }
            }
            return 0;
        }
        /// <summary>
        /// Scans the outer eighth of the width, starting just inside it and moving toward the
        /// border, then confirms at three-fifths and four-fifths height as GetSide12 does.
        /// </summary>
        public int GetSide4(Image<Gray, byte> canny, bool left)
        {
            // The first test reads this unmarked copy, so the dots drawn on canny during a
            // right-side scan cannot trigger it.
            Image<Gray, byte> src = canny.Copy();
            // For a width of 160: the left scan checks columns 21 down to 2, and the right scan
            // columns 139 up to 158.
            for (int z = 0; z < canny.Width / 8; z++)
            {
                int k;
                if (left)
                    k = (canny.Width / 8) - z + 1;
                else
                    k = ((canny.Width / 8) * 7) + z - 1;
                MCvScalar px = src.GetPixelColor(new Point(k, canny.Height / 4)).MCvScalar;
                // Only the right-side scan leaves its probe dots on the edge image, at gray 255.
                if(!left)
                    canny.Draw(new CircleF(new Point(k, canny.Height / 4), 1), new Gray(255), 1);
                if (px.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int a = k - 5; a < k + 5; a++)
                    {
                        if (a < 0)
                            a = 0;
                        if (a > canny.Width)
                            break;
                        if (canny.GetPixelColor(new Point(a, (canny.Height / 5) * 3)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int b = a - 5; b < a + 5; b++)
                            {
                                if (b < 0)
                                    b = 0;
                                if (canny.GetPixelColor(new Point(b, (canny.Height / 5) * 4)).MCvScalar.v0 > 200)
                                    return a;
                            }
                        }
                    }
                }
            }
            return 0;
        }
        /// <summary>
        /// Same code as GetSide4; the deep-well plate finders call this one.
        /// </summary>
        public int GetSide96(Image<Gray, byte> canny, bool left)
        {
            Image<Gray, byte> src = canny.Copy();
            for (int z = 0; z < canny.Width / 8; z++)
            {
                int k;
                if (left)
                    k = (canny.Width / 8) - z + 1;
                else
                    k = ((canny.Width / 8) * 7) + z - 1;
                MCvScalar px = src.GetPixelColor(new Point(k, canny.Height / 4)).MCvScalar;
                if (!left)
                    canny.Draw(new CircleF(new Point(k, canny.Height / 4), 1), new Gray(255), 1);
                if (px.v0 > 200)
                {
                    // check a few to make sure it's not just noise in the image
                    for (int a = k - 5; a < k + 5; a++)
                    {
                        if (a < 0)
                            a = 0;
                        if (a > canny.Width)
                            break;
                        if (canny.GetPixelColor(new Point(a, (canny.Height / 5) * 3)).MCvScalar.v0 > 200)
                        {
                            // and check the other side a few times just in case
                            for (int b = a - 5; b < a + 5; b++)
                            {
                                if (b < 0)
                                    b = 0;
                                if (canny.GetPixelColor(new Point(b, (canny.Height / 5) * 4)).MCvScalar.v0 > 200)
                                    return a;
                            }
                        }
                    }
                }
            }
            return 0;
        }



        // For well-96 ONLY
        // this version finds the squares(contours)
        public int FindNotch96(Image<Bgr, Byte> img, int four)
        {          
            // The quadrant is stored again so this finder's markers go on the quadrant that
            // matches the corner code.
            _nD.userImage[four] = img.Copy();

            // canny gets matched rectangles drawn onto it; gray keeps the unmarked edges for
            // locateNotch to sample.
            Image<Gray, byte> canny = _pC.ProcessImg(img, StaticClass.PROCESSIMG_TYPE_FINDNOTCH);
            Image<Gray, byte> gray = canny.Copy();
            // well image is the set point (the real look of the well image) - this is the 'like' part
            Image<Bgr, byte> po = new Image<Bgr, byte>(StaticClass.GetPlateWellImage());
            Image<Gray, byte> wellImg = po.Convert<Gray, byte>();

            // These two values go to Canny as its threshold and linking threshold for the
            // reference image only.
            Gray lowThresh = new Gray(100);
            Gray highThresh = new Gray(40);
            try
            {
                // used for the contour comparison
                Image<Gray, Byte> cImg = wellImg.Canny(lowThresh, highThresh);
                // Collects the bounding boxes of outlines that pass both the size and the shape
                // test.
                List<Rectangle> rectList = new List<Rectangle>();

                // Each contour sequence lives in its own storage block, and both are cleared
                // before the using blocks dispose of them.
                using (MemStorage stor = new MemStorage())
                using (MemStorage stor2 = new MemStorage())
                {
                    Contour<Point> pcon = null;
                    // List retrieval on the reference edges; only the first contour of that
                    // sequence is used as the template.
                    Contour<Point> pCon2 = cImg.FindContours(CHAIN_APPROX_METHOD.CV_CHAIN_APPROX_SIMPLE, RETR_TYPE.CV_RETR_LIST, stor);
                    // External retrieval keeps only outermost outlines, and HNext walks them in
                    // sequence until null.
                    for (Contour<Point> polyCon = canny.FindContours(CHAIN_APPROX_METHOD.CV_CHAIN_APPROX_SIMPLE, RETR_TYPE.CV_RETR_EXTERNAL, stor2);
                    polyCon != null; polyCon = polyCon.HNext)
                    {
                        // Polygon approximation with a tolerance of 2% of the perimeter, so small
                        // jags do not change the box.
                        pcon = polyCon.ApproxPoly(polyCon.Perimeter * 0.02, stor2);
                        Rectangle rect = pcon.BoundingRectangle;
                        // Both sides must lie strictly between 0.56 and 0.75 of TIP_WELL_WIDTH;
                        // with a width of 40 the limits are 22 and 30, so only sizes 23 to 29
                        // pass.
                        if (rect.Height > Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 0.56) && rect.Height < Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 0.75) &&
                           rect.Width > Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 0.56) && rect.Width < Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 0.75))
                        {
                            // The I2 shape distance is 0 for identical shapes; only outlines
                            // scoring below 0.01 count as wells.
                            double match = CvInvoke.cvMatchShapes(pCon2.Ptr, pcon.Ptr, Emgu.CV.CvEnum.CONTOURS_MATCH_TYPE.CV_CONTOURS_MATCH_I2, 0);
                            if (match < 0.01)
                            {
                                // Accepted boxes are drawn at gray 155, below the edge threshold,
                                // and show only in the stored edge image.
                                rectList.Add(rect);
                                canny.Draw(rect, new Gray(155), 2);
                            }
                        } // end if                   

                    } // end for loop
                    // Clearing before disposal releases the contour data held in both storage
                    // blocks.
                    CvInvoke.cvClearMemStorage(stor2);
                    CvInvoke.cvClearMemStorage(stor);
                }//end contour
                    _nD.edgeImage[four] = canny.Copy();
                    // Sampling uses the unmarked copy, so the drawn boxes cannot be read as edges.
                    return locateNotch(rectList, gray, four);
            }
            catch(Exception e)
            {
                Console.WriteLine("Error in Notch.FindNotch96(): " + e.Message);
            }
            return -1;
        } // End FindNotch96

        /// <summary>
        /// From the centers of the matched wells, takes the outermost X and Y toward the given
        /// corner, steps outward to where the notch should be, and looks for an edge pixel in a
        /// short vertical strip there.
        /// </summary>
        public int locateNotch(List<Rectangle> rects, Image<Gray, byte> canny, int four)
        {
            try
            {
                List<int> Xs = new List<int>();
                List<int> Ys = new List<int>();
                
                // Centers use integer half sizes, so a box at X 10 with width 25 has center X 22.
                foreach (Rectangle r in rects)
                {
                    Xs.Add(r.X + (r.Size.Width / 2));
                    Ys.Add(r.Y + (r.Size.Height / 2));
                }
                // With no matched wells this returns -1.
                if (Xs.Count < 1)
                {
                    return -1;
                }

                // A corner code outside 0 to 3 leaves the spot at (0,0).
                int clx = 0;
                int cly = 0;
                Point point = new Point(0,0);

                // each location is a different corner (four), these values will get the center point of the notch well
                if (four == 0)
                {
                    // The minimum X and minimum Y may come from different wells; together they
                    // mark the outermost well corner. For example, a minimum X of 60, a minimum Y
                    // of 50 and a TIP_WELL_WIDTH of 40 give offsets of 43.6 rounded to 44 and 32,
                    // so the spot is (16, 18).
                    clx = Xs.Min();
                    cly = Ys.Min();
                    point = new Point(clx - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 1.09)),
                       cly - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.8)));
                    LineSegment2D topLn = new LineSegment2D(new Point(20, cly), new Point(120, cly));
                    _nD.userImage[four].Draw(topLn, new Bgr(100, 0, 255), 2);
                    LineSegment2D leftLn = new LineSegment2D(new Point(clx, 20), new Point(clx, 120));
                    _nD.userImage[four].Draw(leftLn, new Bgr(100, 0, 255), 2);
                }
                // Lower left uses the largest Y and adds the vertical offset, so the spot lies
                // below the lowest well.
                if (four == 1)
                {
                    clx = Xs.Min();
                    cly = Ys.Max();
                    point = new Point(clx - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 1.09)),
                      cly + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.8)));
                    LineSegment2D botLine = new LineSegment2D(new Point(20, cly), new Point(120, cly));
                    _nD.userImage[four].Draw(botLine, new Bgr(100, 0, 255), 2);
                    LineSegment2D leftLn = new LineSegment2D(new Point(clx, 20), new Point(clx, 120));
                    _nD.userImage[four].Draw(leftLn, new Bgr(100, 0, 255), 2);
                }
                // Upper right uses the largest X and adds the horizontal offset.
                if (four == 2)
                {
                    clx = Xs.Max();
                    cly = Ys.Min();
                    point = new Point(clx + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 1.09)),
                       cly - Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.8)));
                    LineSegment2D topLine = new LineSegment2D(new Point(20, cly), new Point(120, cly));
                    _nD.userImage[four].Draw(topLine, new Bgr(100, 0, 255), 2);
                    LineSegment2D ltLn = new LineSegment2D(new Point(clx, 20), new Point(clx, 120));
                    _nD.userImage[four].Draw(ltLn, new Bgr(100, 0, 255), 2);
                }
                // Lower right uses the largest X and Y and adds both offsets.
                if (four == 3)
                {
                    clx = Xs.Max();
                    cly = Ys.Max();
                    point = new Point(clx + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 1.09)),
                       cly + Convert.ToInt16(Math.Round(StaticClass.TIP_WELL_WIDTH * 0.8)));
                    LineSegment2D botLine = new LineSegment2D(new Point(20, cly), new Point(120, cly));
                    _nD.userImage[four].Draw(botLine, new Bgr(100, 0, 255), 2);
                    LineSegment2D ltLn = new LineSegment2D(new Point(clx, 20), new Point(clx, 120));
                    _nD.userImage[four].Draw(ltLn, new Bgr(100, 0, 255), 2);
                }

                // The 32-pixel box around the spot shows the search area in the diagnostic edge
                // image.
                if (_diagnose)
                {
                    _nD.edgeImage[four].Draw(new Rectangle(point.X - 15, point.Y - 15, 32, 32), new Gray(100), 2);
                }

                // see if we can see it

                // allow for some wiggle around the corner when possible
                for (int y = -4; y < 5; y++)
                {
                    // Samples nine rows, point.Y - 4 to point.Y + 4, in one column and stops
                    // before the last row of the image; no such guard exists for rows above row 0.
                    if (point.Y + y > canny.Height - 1)
                        break;
                    // Only one column is sampled here, unlike the horizontal strips of the other
                    // finders.
                    MCvScalar color = canny.GetPixelColor(new Point(point.X, point.Y + y)).MCvScalar;
                    CircleF cir = new CircleF(new Point(point.X, point.Y + y), 1);
                    if (_diagnose)
                    {
                        _nD.edgeImage[four].Draw(cir, new Gray(200), 2);
                    }

                    if (color.v0 > 200)
                    {
                        if (_diagnose)
                        {
                            _nD.userImage[four].Draw(cir, new Bgr(System.Drawing.Color.Green), 5);
                        }
                        // The first edge pixel confirms the notch at this corner.
                        return four;
                    }
                    else
                    {
                        // Every miss is marked, not only the last one.
                        _nD.userImage[four].Draw(cir, new Bgr(100, 0, 255), 5);
                    }
                }
            }
            catch (Exception e)
            {
                // Exceptions, such as a sample outside the image, are logged and end as -1.
                Console.WriteLine("Error in Notch.locateNotch(): " + e.Message);
            }

            return -1;
        } // End locate notch

        /// <summary>
        /// Must run before Run so the diagnostic flags and folder are available.
        /// </summary>
        public void Init(ValueClass vc)
        {
            _valueClass = vc;
           
        }
        /// <summary>
        /// Holds no resources; the method body is empty.
        /// </summary>
        public void Release()
        {

        }
        /// <summary>
        /// Returns the diagnostic images from the latest Run, or null if Run has never been called.
        /// </summary>
        public NotchDiagnose getDiagnose()
        {
            return _nD;
        }
    } // End class Notch
} // End namespace
