/*
 * Checks one camera frame of four deck locations against the consumables expected there and
 * returns one recognized type code per quadrant. Init supplies the settings, SetExpectedData
 * supplies the expected type and colour for each quadrant, then Run acquires or loads the frame
 * and RecognizeFour cuts it into quadrants and sends each to Recognize. Recognize first uses the
 * average colour of the quadrant's centre to decide whether the location is empty or unexpectedly
 * filled. It then takes a line-based path for reservoirs and square deep-well plates, or a
 * circle-based path for 96 and 384 plates and tip boxes, chosen from the expected type. The fields
 * _four and rfDD.CurrIndex carry the current quadrant between these methods, and with diagnosis
 * on, images, colours and measurements go into a RecDiagnose object that getDiagnose returns.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Drawing;
using MaestroMacroHost;
using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.CvEnum;
using System.IO;
using System.Drawing.Imaging;
using Emgu.CV.Util;


namespace DeckConfirmation
{
    /// <summary>
    /// Expected data, the current quadrant and the diagnostics object live in instance fields that
    /// every run overwrites, so calls on one instance must not overlap.
    /// </summary>
    public class RecFour
    {

        /// <summary>
        /// Tolerance in pixels: a segment counts as vertical when its endpoints' X values differ by
        /// at most 3, and as horizontal when their Y values differ by at most 3.
        /// </summary>
        const int VERT_HORIZ_ALLOWANCE = 3;
        /// <summary>
        /// Only vertical segments of at least 75 pixels and horizontal segments of at least 25
        /// pixels are counted or drawn on the Hough path; shorter ones are ignored.
        /// </summary>
        const int MIN_LENGTH_OF_VERTICAL_LINES = 75;
        const int MIN_LENGTH_OF_HORIZONTAL_LINES = 25;

        // if > this number it is a 96 DWP square
        const int MIN_LINES_OF_96DWP_SQUARE = 35; 

        /// <summary>
        /// Supplied through Init; Run and the diagnostic displays read its flags and folder, so
        /// Init must be called before Run.
        /// </summary>
        public ValueClass _valueClass;
        /// <summary>
        /// Quadrant index set in RecognizeFour before each Recognize call; the drawing helpers and
        /// diagnostic writes use it to pick the slot in the RecDiagnose arrays.
        /// </summary>
        int _four;
        /// <summary>
        /// One helper instance makes the edge images and does the circle detection for all four
        /// quadrants.
        /// </summary>
        ProcessCircle _pC = new ProcessCircle();
        /// <summary>
        /// Copied from Run's argument; while false, no diagnostic images or measurements are stored
        /// or drawn.
        /// </summary>
        bool _diagnose = false;
        /// <summary>
        /// Created anew at each Run, so diagnostics from an earlier frame are not kept.
        /// </summary>
        RecDiagnose _rD;
        // where these are the expected 4 quadrants
        double _ulExpected, _llExpected, _urExpected, _lrExpected;
        /// <summary>
        /// When a colour equals StaticClass.EXPECTED_COLOR_OPAQUE, the empty-location colour test
        /// applies only at Magnet locations.
        /// </summary>
        string _ulExpectedColor, _llExpectedColor, _urExpectedColor, _lrExpectedColor;

        /// <param name="ulExpected">Four consumables upper left, lower left, upper right and lower right</param>
        public void SetExpectedData(double ulExpected, double llExpected, double urExpected, double lrExpected,
            string ulExpectedColor, string llExpectedColor, string urExpectedColor, string lrExpectedColor)
        {

            // These values stay until the next SetExpectedData call, because nothing else in the
            // class resets them; RecognizeFour passes each pair to the matching quadrant.
            _ulExpected = ulExpected;
            _llExpected = llExpected;
            _urExpected = urExpected;
            _lrExpected = lrExpected;

            _ulExpectedColor = ulExpectedColor;
            _llExpectedColor = llExpectedColor;
            _urExpectedColor = urExpectedColor;
            _lrExpectedColor = lrExpectedColor;

        }

        public double[] Run(bool diagnose, int brightness, Emgu.CV.Capture capture, 
            RecFourDeckDetails rfDD ){


          _diagnose = diagnose;

          Image<Bgr, Byte> img = null;

          // The file path is the folder string plus the file name with no separator added, so
          // DiagnosticFileFolder must end with its own separator.
          if (_valueClass.DiagnosticInputFromFiles)
          {
              // user supplied
              if (System.IO.File.Exists(_valueClass.DiagnosticFileFolder + "VisionRecognitionImage.bmp"))
              {
                  img = new Image<Bgr, Byte>(_valueClass.DiagnosticFileFolder + "VisionRecognitionImage.bmp");
              }

          }
          else
          {
              img = StaticClass.AcquireFrame(brightness, ref capture);
              
              // Saving the live frame under the same name that the file-input branch reads lets a
              // later run replay this exact frame.
              if (_valueClass.DiagnosticInputToFiles)
              {
                  Bitmap image = img.ToBitmap();
                  image.Save(_valueClass.DiagnosticFileFolder + "VisionRecognitionImage.bmp", ImageFormat.Bmp);
              }
          }

          // The new diagnostics object must exist before RecognizeFour, because RecognizeFour and
          // Recognize write into it when diagnosing.
          _rD = new RecDiagnose();

          return RecognizeFour( img, rfDD );
        }

        public double[] RecognizeFour(Image<Bgr, Byte> img, RecFourDeckDetails rfDD)
        {
            Image<Bgr, Byte> upleft = img.Clone();
            Image<Bgr, Byte> lowleft = img.Clone();
            Image<Bgr, Byte> upright = img.Clone();
            Image<Bgr, Byte> lowright = img.Clone();

            // Each quadrant is trimmed by 2 or 3 pixels on its inner sides so the split line is
            // excluded; for a 640x480 frame the rectangles are (0,0) 318x238, (0,240) 317x237,
            // (320,0) 317x238 and (320,240) 317x237.
            upleft.ROI = new Rectangle(0, 0, upleft.Width / 2 - 2, upleft.Height / 2 - 2);
            lowleft.ROI = new Rectangle(0, lowleft.Height / 2, lowleft.Width / 2 - 3, lowleft.Height / 2 - 3);
            upright.ROI = new Rectangle(upright.Width / 2, 0, upright.Width / 2 - 3, upright.Height / 2 - 2);
            lowright.ROI = new Rectangle(lowright.Width / 2, lowright.Height / 2, lowright.Width / 2 - 3, lowright.Height / 2 - 3);

            // Copy takes only the ROI of each clone, so each quadrant becomes a standalone image
            // whose coordinates start at 0,0, which the fixed coordinates used later rely on.
            Image<Bgr, Byte> ul = upleft.Copy();
            Image<Bgr, Byte> ll = lowleft.Copy();
            Image<Bgr, Byte> ur = upright.Copy();
            Image<Bgr, Byte> lr = lowright.Copy();

            // Slots are filled by the LeftTopOrigin values cast to int, so the array layout
            // follows that enum and not the order in which quadrants are processed.
            double[] consumableTypes = new double[4];

            // Each dialog is shown modally, so the run waits until all four quadrant views have
            // been closed in turn.
            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm displayForm = new DisplayAcquiredFrameForm(ul.ToBitmap(), "RecFour, leftUp");
                displayForm.ShowDialog();

                displayForm = new DisplayAcquiredFrameForm(ll.ToBitmap(), "RecFour, leftDown");
                displayForm.ShowDialog();

                displayForm = new DisplayAcquiredFrameForm(ur.ToBitmap(), "RecFour, rightUp");
                displayForm.ShowDialog();

                displayForm = new DisplayAcquiredFrameForm(lr.ToBitmap(), "RecFour, rightDown");
                displayForm.ShowDialog();
            }

            // _four must be set before Recognize, because Recognize and the drawing helpers write
            // their diagnostics into slot _four.
            _four = (int)StaticClass.LeftTopOrigin.quad1;
            if (_diagnose)
            {
                // A separate copy is stored so that marks drawn for diagnosis do not change ul,
                // which is still used for recognition.
                _rD.userImage[_four] = ul.Copy();
            }
            // Deck details are indexed 3 for upper left, 2 for lower left, 1 for upper right and 0
            // for lower right; CurrIndex must be set before the type test and Recognize, because
            // both read LocationType and numConsumables through it.
            rfDD.CurrIndex = 3;
            // Locations typed CPAC_Unspecified or TipsWasteChute are not examined at all and
            // report NO_CONSUMABLE.
            if (rfDD.LocationType[rfDD.CurrIndex] == "CPAC_Unspecified" || rfDD.LocationType[rfDD.CurrIndex] == "TipsWasteChute")
            {
                consumableTypes[_four] = StaticClass.NO_CONSUMABLE;
            }
            else
            {
                consumableTypes[_four] = Recognize(ul, _ulExpected, _ulExpectedColor, rfDD);
            }

            _four = (int)StaticClass.LeftTopOrigin.quad3;
            if (_diagnose)
            {
                _rD.userImage[_four] = ll.Copy();
            }

            rfDD.CurrIndex = 2;
            if (rfDD.LocationType[rfDD.CurrIndex] == "CPAC_Unspecified" || rfDD.LocationType[rfDD.CurrIndex] == "TipsWasteChute")
            {
                consumableTypes[_four] = StaticClass.NO_CONSUMABLE;
            }
            else
            {
                consumableTypes[_four] = Recognize(ll, _llExpected, _llExpectedColor, rfDD);
            }

            // The upper right and lower right quadrants repeat the same steps with deck indexes 1
            // and 0.
            _four = (int)StaticClass.LeftTopOrigin.quad2;
            if (_diagnose)
            {
                _rD.userImage[_four] = ur.Copy();
            }
            rfDD.CurrIndex = 1;
            if (rfDD.LocationType[rfDD.CurrIndex] == "CPAC_Unspecified" || rfDD.LocationType[rfDD.CurrIndex] == "TipsWasteChute")
            {
                consumableTypes[_four] = StaticClass.NO_CONSUMABLE;
            }
            else
            {
                consumableTypes[_four] = Recognize(ur, _urExpected, _urExpectedColor, rfDD);
            }

            _four = (int)StaticClass.LeftTopOrigin.quad4;
            if (_diagnose)
            {
                _rD.userImage[_four] = lr.Copy();
            }
            rfDD.CurrIndex = 0;
            if (rfDD.LocationType[rfDD.CurrIndex] == "CPAC_Unspecified" || rfDD.LocationType[rfDD.CurrIndex] == "TipsWasteChute")
            {
                consumableTypes[_four] = StaticClass.NO_CONSUMABLE;
            }
            else
            {
                consumableTypes[_four] = Recognize(lr, _lrExpected, _lrExpectedColor, rfDD);
            }

            return consumableTypes;
        }

        /// <summary>
        /// Returns the recognized type code, NO_CONSUMABLE, or one of the as-expected or unexpected
        /// codes from the colour check, so callers compare the result with the expected type
        /// themselves.
        /// </summary>
        public double Recognize(Image<Bgr, Byte> frame, double expConsumableType, string expColor, RecFourDeckDetails rfDD)
        {
            Image<Gray, Byte> edge;
            List<Rectangle> rectList = new List<Rectangle>();

            // frame1 feeds the colour sample and the circle path, frame2 feeds the single-well
            // reservoir path, and the Hough path converts frame itself.
            Image<Bgr, Byte> frame1 = frame.Copy();

            Image<Bgr, Byte> frame2 = frame.Copy();

            // The colour sample is the central three fifths of each side, which keeps deck edges
            // out of it; for a 320x240 quadrant it starts at 64,48 and is 192x144, since Width/5
            // is computed before multiplying by 3.
            Rectangle roiColor = new Rectangle(frame1.Width / 5,
                                              frame1.Height / 5,
                                              frame1.Width / 5 * 3, frame1.Height / 5 * 3);
            Image<Bgr, Byte> regionColor1 = frame1.Copy(roiColor);
            Bgr ColorAverage1 = regionColor1.GetAverage();
            // Channels are rounded to whole values before the fixed colour thresholds are applied.
            ColorAverage1.Blue = Math.Round(ColorAverage1.Blue);
            ColorAverage1.Green = Math.Round(ColorAverage1.Green);
            ColorAverage1.Red = Math.Round(ColorAverage1.Red);

            // Tip boxes skip the colour check and go straight to circle detection; for every other
            // type a result other than -1 from the check ends recognition here.
            if (expConsumableType != StaticClass.TIPBOX)
            {
                double typeCheck = CheckForMissingOrUnexpectedConsumables(expConsumableType, expColor,
                    ColorAverage1, rfDD.LocationType[rfDD.CurrIndex],
                    rfDD.numConsumables[rfDD.CurrIndex]);

                if (typeCheck != -1)
                {
                    return typeCheck;
                }
            }
            // now check consumables that have circles 96s well plates
            // or consumables that have lines such as reservoirs
            if (ExpectedConsumableHasLines(expConsumableType))
            {
                Image<Gray, Byte> canny;
                double consumableType = -1;

                // Only single-well reservoirs use ProcessImg and column counting; 4- and 12-well
                // reservoirs and square deep-well plates go through Canny and Hough lines instead.
                if (expConsumableType == StaticClass.RESERVOIR_1)
                {
                    canny = _pC.ProcessImg(frame2, StaticClass.PROCESSIMG_TYPE_RES_1And4);
                    List<int> vertLines = new List<int>();
                    consumableType = RecReservior_1Well(canny, ColorAverage1, ref vertLines);
                    if (_diagnose)
                    {
                        _rD.edgeImage[_four] = canny;
                        DrawEdgeImgEdge(vertLines);
                        DrawUserImgEdge(vertLines);
                    }
                }
                else 
                {
                    // The Hough path takes its edges from a grayscale of the unaltered quadrant,
                    // using Canny thresholds of 50 and 20.
                    Image<Gray, Byte> gray = frame.Convert<Gray, Byte>();
                    Gray cannyThreshold = new Gray(50);
                    Gray cannyThresholdLinking = new Gray(20);
                    canny = gray.Canny(cannyThreshold, cannyThresholdLinking);

                    consumableType = DoHoughLineProcessing(expConsumableType, canny);
                }

                frame2.Dispose();
                return consumableType;
            } 
            else if (ExpectedConsumableHasCircles(expConsumableType))
            {
                // The circle path takes its edge image from frame1; with diagnosis on, that edge
                // image and the centre colour are saved for the quadrant.
                edge = _pC.ProcessImg(frame1, StaticClass.PROCESSIMG_TYPE_RECEDGEIMAGE);
                
                if (_diagnose)
                {
                    _rD.color[_four] = ColorAverage1;
                    _rD.edgeImage[_four] = edge;
                }

                // Every bound passed to CircleDetect is a multiple of TIP_WELL_WIDTH or its
                // square, so changing that constant rescales detection together with RecPlate's
                // area thresholds.
                rectList = _pC.CircleDetect(edge, 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * .094), 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 2 ), 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH*StaticClass.TIP_WELL_WIDTH*.03), 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * 2), 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * .31), 
                    Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 19),
                    true, // this means to recognize tests that have plates in them but the plate is not correct type
                    false // show processimage
                    

                );

                frame1.Dispose();

                // Fewer than five detected boxes is taken to mean there is no well pattern, and
                // the location is reported empty.
                if (rectList.Count < 5)
                {
                    return StaticClass.NO_CONSUMABLE;
                }
                else
                {
                    List<Rectangle> finalRects = new List<Rectangle>();
                    List<int> AreaList = new List<int>();

                    int sizeDifference = 0;
                    foreach (Rectangle rect in rectList)
                    {
                        // Only nearly square boxes are kept: a side difference of up to 2 pixels
                        // passes, so 20x22 is kept and 20x23 is dropped.
                        if (rect.Width > rect.Height)
                        {
                            sizeDifference = rect.Width - rect.Height;
                        }
                        else
                        {
                            sizeDifference = rect.Height - rect.Width;
                        }

                        if (sizeDifference <= 2)
                        {
                            AreaList.Add(rect.Width * rect.Height);
                            finalRects.Add(rect);
                        }
                    }


                    // A location where no box passed the squareness test is treated as empty.
                    if (AreaList.Count == 0)
                    {
                        return StaticClass.NO_CONSUMABLE;
                    }
                    // Outliers are removed around the mean area: for deep-well circle plates only
                    // areas below half the mean go, while other types also lose areas above 1.3
                    // times it; with areas 100, 100, 100 and 40 the mean is 85, so 40 falls under
                    // 42.5 and is removed while 100 stays under 110.5.
                    double Average = AreaList.Average();
                    // Walks backwards so a removal does not skip the next box; AreaList and finalRects
                    // stay parallel.
                    for (int i = AreaList.Count - 1; i >= 0; --i)
                    {
                        if (expConsumableType == StaticClass.PLATE_96DEEPWELL_CIRCLE)
                        {
                            if (AreaList[i] < (Average * .5))
                            {
                                AreaList.RemoveAt(i);
                                finalRects.RemoveAt(i);
                            }
                        } else
                        {
                            if ((AreaList[i] > (Average * 1.3)) || (AreaList[i] < (Average * .5)))
                            {
                                AreaList.RemoveAt(i);
                                finalRects.RemoveAt(i);
                            }
                        }
                    }

                    // After sorting, the middle entry at index Count/2 is taken as the
                    // representative well area; with four areas this is index 2, the upper of the
                    // two middle values.
                    AreaList.Sort();

                    double Area = AreaList[AreaList.Count / 2];

                    double consumableType = RecPlate(expConsumableType, expColor, Area, ColorAverage1, 
                        rfDD.LocationType[rfDD.CurrIndex]);

                    bool retType = false;

                    // Any two codes within the numeric range PLATE_96 to PLATE_96_4 count as a
                    // match, so a 96 plate of another sub-size still draws green; other types must
                    // match exactly.
                    if (expConsumableType >= StaticClass.PLATE_96 && expConsumableType <= StaticClass.PLATE_96_4)
                    {
                        if (consumableType >= StaticClass.PLATE_96 && consumableType <= StaticClass.PLATE_96_4)
                        {
                            retType = true;
                        }
                    }
                    else if (expConsumableType == consumableType)
                    {
                        retType = true;
                    }
                    
                    if (_diagnose)
                    {
                        _rD.avgArea[_four] = Area;
                        DrawUserImgRect(finalRects, retType);
                    }

                    // The recognized code is returned even when it differs from the expected type;
                    // the comparison above only chooses the colour of the diagnostic boxes.
                    return consumableType;
                }
            }
            else return StaticClass.NO_CONSUMABLE;
        }

        /// <summary>
        /// Returns -1 when colour alone cannot settle the location, otherwise NO_CONSUMABLE,
        /// ASEXPECTED_NOCONSUMABLE or UNEXPECTED_CONSUMABLE.
        /// </summary>
        private double CheckForMissingOrUnexpectedConsumables(double expConsumableType, string expColor,
            Bgr color, string locationType, int numConsumables)
        {
            double typeCheck = -1;

            // With consumables expected, the only decision colour can make is that the location
            // looks empty; a filled-looking location returns -1 and recognition goes on.
            if ((numConsumables > 0))
            {
                if (locationType == "PlateLocator")
                {
                    if (LocationIsEmpty(expColor, color, locationType))
                    {
                        typeCheck = StaticClass.NO_CONSUMABLE;
                    }
                }
                else
                {
                    // For an opaque expected colour only Magnet locations are tested, because at
                    // CPAC and Shaker locations LocationIsEmpty treats a bright, opaque-looking
                    // sample as an empty deck, so an opaque consumable there would read as empty.
                    if (expColor == StaticClass.EXPECTED_COLOR_OPAQUE)
                    {
                        if (locationType == "Magnet")
                        {
                            if (LocationIsEmpty(expColor, color, locationType))
                            {
                                typeCheck = StaticClass.NO_CONSUMABLE;
                            }
                        }
          
                    }
                    else
                    {
                        if (LocationIsEmpty(expColor, color, locationType))
                        {
                            typeCheck = StaticClass.NO_CONSUMABLE;
                        }
                    }
                }
            }
            else
            {
                // With nothing expected, the check reports either as expected when the location
                // looks empty or unexpected when it does not.
                if (locationType == "PlateLocator")
                {
                    if (LocationIsEmpty(expColor, color, locationType))
                    {
                        typeCheck = StaticClass.ASEXPECTED_NOCONSUMABLE;
                    }
                    else
                    {
                        typeCheck = StaticClass.UNEXPECTED_CONSUMABLE;
                    }
                }
                else
                {
                    if (expColor == StaticClass.EXPECTED_COLOR_OPAQUE)
                    {
                        // At a Magnet location with an opaque colour and nothing expected, a
                        // sample that is not gray returns -1 instead of UNEXPECTED_CONSUMABLE, so
                        // shape recognition decides.
                        if (locationType == "Magnet")
                        {
                            if (LocationIsEmpty(expColor, color, locationType))
                            {
                                typeCheck = StaticClass.ASEXPECTED_NOCONSUMABLE;
                            }
                        }

                    }
                    else
                    {
                        if (LocationIsEmpty(expColor, color, locationType))
                        {
                            typeCheck = StaticClass.ASEXPECTED_NOCONSUMABLE;
                        }
                        else
                        {
                            typeCheck = StaticClass.UNEXPECTED_CONSUMABLE;
                        }
                    }
                }
            }

            return typeCheck;
        }

        private double CheckForMissingOrUnexpectedLid(Image<Bgr, Byte> img, RecFourDeckDetails rfDD)
        {
            if (rfDD.HasLid[rfDD.CurrIndex])
            {
                if (LocationHasLid(img, rfDD) == false)
                {
                    return StaticClass.CONSUMABLE_HASNOLID;
                }
            }
            else
            {
                if (LocationHasLid(img, rfDD))
                {
                    return StaticClass.CONSUMABLE_HASLID;
                }
            }

            return -1;
        }

        private bool LocationHasLid(Image<Bgr, Byte> img, RecFourDeckDetails rfDD)
        {
            Rectangle roiCheckLocation;
            if (rfDD.CurrIndex == 0)
            {
                roiCheckLocation = new Rectangle(img.Width - 50, img.Height - 50, 30, 30);
            }
            else if (rfDD.CurrIndex == 1)
            {
                roiCheckLocation = new Rectangle(img.Width - 50, 1, 30, 30);
            }
            else if (rfDD.CurrIndex == 2)
            {
                roiCheckLocation = new Rectangle(1, img.Height - 50, 30, 30);
            }
            else
            {
                roiCheckLocation = new Rectangle(1, 1, 30, 30);
            }

            Image<Bgr, Byte> regionLocation = img.Copy(roiCheckLocation);
            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm displayForm = new DisplayAcquiredFrameForm(regionLocation.ToBitmap(), "RecFour, LocationHasLid");
                displayForm.ShowDialog();
            }
            

            Bgr ColorAverage = regionLocation.GetAverage();
            ColorAverage.Blue = Math.Round(ColorAverage.Blue);
            ColorAverage.Green = Math.Round(ColorAverage.Green);
            ColorAverage.Red = Math.Round(ColorAverage.Red);

            if ((ColorAverage.Red > ColorAverage.Blue + 20) && (ColorAverage.Red > ColorAverage.Green + 20))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Outlines each kept box with a 1-pixel line on the quadrant's diagnostic image, green
        /// when the result matched and Bgr(100,0,255) otherwise; it relies on userImage[_four]
        /// having been stored, which happens only while diagnosing.
        /// </summary>
        public void DrawUserImgRect(List<Rectangle> rects, bool success)
        {
            foreach( Rectangle rect in rects)
            {
              if (success)
              {
                _rD.userImage[_four].Draw(rect, new Bgr(Color.Green), 1 );
              } else
              {
                  _rD.userImage[_four].Draw(rect, new Bgr(100, 0, 255), 1);
              }
            }
        }
        /// <summary>
        /// Each detected column gets four short marks in the bands y 20 to 40, 50 to 80, 110 to 140
        /// and 170 to 190; these are absolute pixel positions and are not scaled to the quadrant
        /// size.
        /// </summary>
        public void DrawUserImgEdge(List<int> lines)
        {
            foreach (int line in lines)
            {
                LineSegment2D lineSeg = new LineSegment2D(new Point(line, 50), new Point(line, 80));
                LineSegment2D lineSeg1 = new LineSegment2D(new Point(line, 110), new Point(line, 140));
                LineSegment2D lineSeg2 = new LineSegment2D(new Point(line, 170), new Point(line, 190));
                LineSegment2D lineSeg3 = new LineSegment2D(new Point(line, 20), new Point(line, 40));
               
                _rD.userImage[_four].Draw(lineSeg, new Bgr(100, 0, 255), 2);
                _rD.userImage[_four].Draw(lineSeg1, new Bgr(100, 0, 255), 2);
                _rD.userImage[_four].Draw(lineSeg2, new Bgr(100, 0, 255), 2);
                _rD.userImage[_four].Draw(lineSeg3, new Bgr(100, 0, 255), 2);

            }
        }

        /// <summary>
        /// Marks each detected column on the edge image with small gray dots at y 70, 100, 130, 160
        /// and 180.
        /// </summary>
        public void DrawEdgeImgEdge(List<int> lines)
        {
    
            foreach (int line in lines)
            {
                CircleF circle1 = new CircleF(new Point(line, 130), 1);
                CircleF circle2 = new CircleF(new Point(line, 100), 1);
                CircleF circle3 = new CircleF(new Point(line, 70), 1);
                CircleF circle4 = new CircleF(new Point(line, 160), 1);
                CircleF circle5 = new CircleF(new Point(line, 180), 1);

                _rD.edgeImage[_four].Draw(circle1, new Gray(200), 2);
                _rD.edgeImage[_four].Draw(circle2, new Gray(200), 2);
                _rD.edgeImage[_four].Draw(circle3, new Gray(200), 2);
                _rD.edgeImage[_four].Draw(circle4, new Gray(200), 2);
                _rD.edgeImage[_four].Draw(circle5, new Gray(200), 2);

            }
        }
        /// <summary>
        /// Adjust the area check's value to be closer to actual 
        /// </summary>
        /// <param name="avg">Value = Number of pixel area circle is </param>
        /// <param name="color">color average of all pixels</param>
        public double RecPlate(double expConsumableType, string expColor, 
            double avg, Bgr color, string locationType)
        {
            // With W as TIP_WELL_WIDTH, the median area is classed by fractions of W squared:
            // below 0.34 is a 384 plate, below 0.45 is PLATE_96_1, 0.45 to 0.498 is PLATE_96_2,
            // and larger areas depend on opacity; for W of 20, W squared is 400, so an area of 150
            // lies between 136 and 180 and gives PLATE_96_1.
            if (avg < (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .34))
            {
                return StaticClass.PLATE_384;
            }
            else if (avg < (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .45))
            {

                return StaticClass.PLATE_96_1;
            }
            else if (avg > (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .45) &&
                avg < (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .498))
            {
                return StaticClass.PLATE_96_2;
            }
            else if (avg > (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .498) &&
                avg < (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .615))
            {
                // In the 0.498 to 0.615 band, an opaque centre colour means a circular deep-well
                // plate, otherwise PLATE_96_3.
                if (ConsumableIsOpaque(color))
                {
                    return StaticClass.PLATE_96DEEPWELL_CIRCLE;
                }
                return StaticClass.PLATE_96_3;
            }
            else if (avg > (StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * .615) )
            {
                if (ConsumableIsOpaque(color))
                {
                    return StaticClass.PLATE_96DEEPWELL_CIRCLE;
                } 
                else
                {
                    // Above 0.615, a box that is not opaque is read as a tip box only at a
                    // PlateLocator and as PLATE_96_4 everywhere else.
                    if (locationType != "PlateLocator")
                    {

                        return StaticClass.PLATE_96_4;
                    }
                    else
                    {
                        return StaticClass.TIPBOX;
                    }
                }
            }
           
            return avg;
        }

        /// <summary>
        /// Fills vertLines with the detected columns for the diagnostic drawing and classes the
        /// quadrant by their count: 0 gives NO_CONSUMABLE, 1 to 4 gives RESERVOIR_1, and 5 or more
        /// gives NO_CONSUMABLE.
        /// </summary>
        private double RecReservior_1Well(Image<Gray,Byte> canny, Bgr color, ref List<int> vertLines)
        {

            int vertLineCount = CountLines(canny, ref vertLines);

            if (_diagnose)
            {
                _rD.vertical[_four] = vertLineCount;
            }

            double lineSpace = 0;
            if (vertLineCount > 0)
            {
                 // The spacing from LineSpace is only stored in the diagnostics; the returned type
                 // depends on the column count alone.
                 lineSpace = LineSpace(canny);
            }
            else
            {
                return StaticClass.NO_CONSUMABLE;
            }

            if (_diagnose)
            {
                _rD.verticalLinespace[_four] = lineSpace;
            }

            if (vertLineCount < 5)
            {
                return StaticClass.RESERVOIR_1;
            }
            else
            {
                return StaticClass.NO_CONSUMABLE;
            }   
        }


        /// <summary>
        /// Scans the row at two fifths of the height over columns 0 to Width-5; a pixel above 200
        /// counts as a line when any column from i-2 to i+2 on the middle row is also above 200,
        /// and the column is appended to the caller's list, which is not cleared first.
        /// </summary>
        public int CountLines(Image<Gray, Byte> canny, ref List<int> vertical)
        {
            bool markedByPrevious = false;
            int vertLineCount = 0;
            for (int i = 0; i < canny.Width - 4; ++i)
            {

                if ((canny.GetPixelColor(new Point(i, canny.Height / 5 * 2)).MCvScalar.v0 > 200))
                {
                    markedByPrevious = false;
                    for (int j = i - 2; j < i + 3; ++j)
                    {
                        // markedByPrevious stops counting after the first match in the window, so
                        // each scanned column adds at most one line; adjacent bright columns are
                        // still counted separately, so an edge 2 pixels wide counts as 2.
                        if (markedByPrevious == false)
                        {
                            // Near the left edge a negative start is clamped to 0, so for i = 0
                            // the window covers columns 0 to 2.
                            if (j < 0)
                                j = 0;
                            if (canny.GetPixelColor(new Point(j, canny.Height / 2)).MCvScalar.v0 > 200)
                            {
                                vertLineCount++;
                                vertical.Add(i);
                                markedByPrevious = true;
                            }
                        }
              
                    }
                }
            }
            return vertLineCount;
        }

        /// <summary>
        /// Scans the middle row for pixels above 200 and, for each one, checks columns i-2 to i+2
        /// within the width at three fifths of the height; i is added once per bright neighbour, so
        /// one column can appear up to five times and produce gaps of zero.
        /// </summary>
        public double LineSpace(Image<Gray, Byte> canny)
        {

            List<int> horizontal = new List<int>();
            List<int> correctSpaceValue = new List<int>();
            int horizontalKeepCount = 0;

            for (int i = 0; i < canny.Width; ++i)
            {

                if (canny.GetPixelColor(new Point(i, canny.Height / 2)).MCvScalar.v0 > 200 )
                {
                    for (int j = (i - 2); j < i + 3 && j < canny.Width; j++)
                    {

                        if (j < 0 )
                            j = 0;
                        if (canny.GetPixelColor(new Point(j, canny.Height / 5 * 3  )).MCvScalar.v0 > 200)
                        {

                            horizontal.Add(i);
                        }
                    }
                }
            }

            // Gaps are taken between consecutive entries in scan order, then sorted so the largest
            // or the middle one can be picked.
            for (int i = 0; i < horizontal.Count - 1; ++i)
            {
                correctSpaceValue.Add(horizontal[i + 1] - horizontal[i]);
            }

            correctSpaceValue.Sort();

            // Fewer than 2 gaps gives 0, 2 to 5 gaps gives the largest, and 6 or more gives the
            // entry at index Count/2; gaps 0, 0, 3 and 40 return 40.
            if (correctSpaceValue.Count < 2)
                return 0;
            else if (correctSpaceValue.Count < 6)
                return correctSpaceValue[correctSpaceValue.Count - 1];
            else
            {
                double Median = correctSpaceValue[correctSpaceValue.Count / 2];
                return Median;
            }
            
        }

        /// <summary>
        /// Do Hough Line Processing, get Lines, Count Horizontal and Vertical lines
        /// If Horizontal lines are more than some number then it is 96DWP square,
        /// else Reservoir_12.
        /// </summary>
        /// <param name="expConsumableType">used to set type to return</param>
        /// <param name="canny2">canny image of Hough Line</param>
        /// <returns></returns>
        private double DoHoughLineProcessing(double expConsumableType, Image<Gray, Byte> canny2)
        {

            double consumableType = -1;

            Gray cannyThreshold = new Gray(50);
            Gray cannyThresholdLinking = new Gray(20);



            // Indexing [0] takes the segments from the single channel of the gray Canny image.
            LineSegment2D[] lineSegs = canny2.HoughLinesBinary(
                1, //Distance resolution in pixel-related units
                Math.PI / 45.0, //Angle resolution measured in radians.
                20, //threshold
                30, //min Line width
                20 //gap between lines
                )[0]; //Get the lines from the first channel

            int horizLines = 0;
            int vertLines = 0;
            CountLines(ref lineSegs, ref horizLines, ref vertLines);

            // Fewer than 10 long vertical segments means no reservoir or square-well walls were
            // found, so the location is reported empty.
            if (vertLines < 10)
            {
                return StaticClass.NO_CONSUMABLE;
            }

            // A count of exactly 35 horizontal segments already counts as a square deep-well
            // plate; below that the result is RESERVOIR_12 even when a 4-well or tall reservoir
            // was expected, and the expected type only chooses the overlay colour.
            if (horizLines < MIN_LINES_OF_96DWP_SQUARE)
            {
                if ((expConsumableType == StaticClass.RESERVOIR_12) ||
                    (expConsumableType == StaticClass.RESERVOIR_12TALL))
                {
                    DisplayOverlay(ref lineSegs, true);

                }
                else
                {
                    DisplayOverlay(ref lineSegs, false);
 
                }
                consumableType = StaticClass.RESERVOIR_12;
            }
            else
            {

                if (expConsumableType == StaticClass.PLATE_96DEEPWELL_SQUARE)
                {
                    DisplayOverlay(ref lineSegs, true);
                }
                else
                {
                    DisplayOverlay(ref lineSegs, false);
                }
                consumableType = StaticClass.PLATE_96DEEPWELL_SQUARE;
            }
            return consumableType;
        }

        private void CountLines(ref LineSegment2D[] lineSegs, ref int horizLines, ref int vertLines)
        {
            foreach (LineSegment2D line2D in lineSegs)
            {
                
                // Horizontal is tested first, so a segment within tolerance both ways counts only
                // as horizontal; such a segment spans at most 3 pixels each way, about 4.2 pixels,
                // and so never reaches the 25-pixel minimum.
                if (LineIsHorizontal(line2D))
                {
                    
                    if (line2D.Length >= MIN_LENGTH_OF_HORIZONTAL_LINES)
                    {
                        horizLines++;
                    }
                }
                else if (LineIsVertical(line2D))
                {
                    if (line2D.Length >= MIN_LENGTH_OF_VERTICAL_LINES)
                    {
                        vertLines++;
                    }
                }
                
            }
        }

        private void DisplayOverlay(ref LineSegment2D[] lineSegs, bool success)
        {
            // Returning at once while not diagnosing lets callers invoke the overlay without their
            // own check.
            if (!_diagnose)
            {
                return;
            }

            // Applies the same direction and length filters as the counting overload, so only the
            // segments that were counted are drawn, green on success and Bgr(100,0,255) otherwise.
            foreach (LineSegment2D line2D in lineSegs)
            {
                
                if (LineIsHorizontal(line2D))
                {
                    if (line2D.Length >= MIN_LENGTH_OF_HORIZONTAL_LINES)
                    {
                        if (success)
                        {
                            _rD.userImage[_four].Draw(line2D, new Bgr(Color.Green), 2);
                        }
                        else
                        {
                            _rD.userImage[_four].Draw(line2D, new Bgr(100, 0, 255), 2);
                        }
                    }
                }
                else if (LineIsVertical(line2D))
                {
                    
                    if (line2D.Length >= MIN_LENGTH_OF_VERTICAL_LINES)
                    {
                        if (success)
                        {
                            _rD.userImage[_four].Draw(line2D, new Bgr(Color.Green), 2);
                        }
                        else
                        {
                            _rD.userImage[_four].Draw(line2D, new Bgr(100, 0, 255), 2);
                        }
                            
                    }
                }
            }
        }

        private bool LineIsVertical(LineSegment2D line)
        {
            bool ret = true;
            // For example, (10,0) to (13,90) is vertical, while (10,0) to (14,90) is not.
            if (Math.Abs(line.P1.X - line.P2.X) > VERT_HORIZ_ALLOWANCE)
            {
                ret = false;
            }
            return ret;

        }
        private bool LineIsHorizontal(LineSegment2D line)
        {
            bool ret = true;
            if (Math.Abs(line.P1.Y - line.P2.Y) > VERT_HORIZ_ALLOWANCE)
            {
                ret = false;
            }
            return ret;
        }
        private bool ExpectedConsumableHasCircles(double expConsumableType)
        {
            bool ret = false;
            // The eight circle types here share no value with the line types below; Recognize
            // tests the line types first.
            if (expConsumableType == StaticClass.PLATE_96 ||
                expConsumableType == StaticClass.PLATE_96_1 || expConsumableType == StaticClass.PLATE_96_2 ||
                expConsumableType == StaticClass.PLATE_96_3 || expConsumableType == StaticClass.PLATE_96_4 ||
                expConsumableType == StaticClass.TIPBOX || expConsumableType == StaticClass.PLATE_384 ||
                expConsumableType == StaticClass.PLATE_96DEEPWELL_CIRCLE )
            {
                ret = true;
            }

            return ret;
        }

        private bool ExpectedConsumableHasLines(double expConsumableType)
        {
            bool ret = false;
            if (expConsumableType == StaticClass.RESERVOIR_1 || expConsumableType == StaticClass.RESERVOIR_4 ||
                expConsumableType == StaticClass.RESERVOIR_4TALL ||
                expConsumableType == StaticClass.RESERVOIR_12 || expConsumableType == StaticClass.RESERVOIR_12TALL  ||
                expConsumableType == StaticClass.PLATE_96DEEPWELL_SQUARE )
            {
                ret = true;
            }
            return ret;
        }

        private bool LocationIsEmpty(string expColor, Bgr color, string locationType)
        {
            bool ret = false;

            // CPAC microplate, reservoir and deep-well locations and the Shaker count as empty
            // when the sample is bright, Magnet and PlateLocator when it is dark; any other
            // location type is never judged empty.
            if ((locationType == "CPAC_Microplate") || (locationType == "CPAC_Reservoir") || (locationType == "CPAC_Deepwell")
                || (locationType == "Shaker") )
            {
                if (ConsumableIsOpaque(color))
                {
                    ret = true;
                }
            }
            else if (locationType == "Magnet")
            {
                if (ConsumableIsGray(color))
                {
                    ret = true;
                }
            }
            else if (locationType == "PlateLocator")
            {
                if (ConsumableIsGray(color))
                {
                    ret = true;
                }
            }
            return ret;
        }

        private bool ConsumableIsBlue(Bgr color)
        {
            return ((color.Blue - color.Red) > 30 ? true : false);
        }
        private bool ConsumableIsBlack(Bgr color)
        {
           return  ((color.Blue < 60) && (color.Green < 60) && (color.Red < 60) ? true : false);
        }

        private bool ConsumableIsGray(Bgr color)
        {
            // All three channels must be below 100: (90,95,99) is gray, while (90,95,100) is not.
            return ((color.Blue < 100) && (color.Green < 100) && (color.Red < 100) ? true : false);
        }
        private bool ConsumableIsOpaque(Bgr color)
        {
            // Only green and red are tested, so (20,150,150) counts as opaque whatever its blue
            // value.
            return ((color.Green > 140) && (color.Red > 140) ? true : false);
        }


        public void Init(ValueClass vc)
        {
            // Must be called before Run, which reads the diagnostic flags and folder from this
            // object.
            _valueClass = vc;
        }

        public void Release()
        {
        }

        public RecDiagnose getDiagnose()
        {
            // Returns the object built by the latest Run, or null if Run has not been called.
            return _rD;
        }
    }
}
