/*
 * Decides whether a tip box is full by finding tip circles in a camera or file frame and checking
 * the hue beside each one. Run needs Init first, since it reads the ValueClass settings. It calls
 * Setup to derive size bands and the crop rectangle from the tip-well width, acquires a frame, and
 * passes it to TipsDetection_2Stage. That method keeps a cropped copy for TipDiagnose and builds
 * an equalized grayscale for circle finding plus a hue mask for colour checks. GetTipsStatus
 * combines these into TIPBOX_FULL or TIPBOX_NOTFULL. Prepare is a separate teaching path that uses
 * the same Setup fields to estimate the grid origin and spacing.
 */
using System;
using Emgu.CV;
using Emgu.CV.Structure;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

namespace DeckConfirmation
{
    public class TipDetection
    {
        private ProcessCircle pC = new ProcessCircle();
        TipDiagnose tDia = new TipDiagnose();

        //for GetTipsStatus
        const int TIPBOX_FULL = 0;
        /// <summary>
        /// Run hands back either this or TIPBOX_FULL (0). It becomes this value once any kept
        /// circle fails the colour test.
        /// </summary>
        const int TIPBOX_NOTFULL = 2;
        /// <summary>
        /// Compared with the 0–255 average of a small patch of the hue mask; a higher average
        /// counts as a missing tip.
        /// </summary>
        const int THRESHOLD_MISSINGTIP_COLOR = 130;

        /// <summary>
        /// These limits are in pixels of the full, uncropped frame, because GetTipsStatus runs on
        /// the whole frame.
        /// </summary>
        const int LEFT_EDGE_THRESHOLD = 100;
        const int RIGHT_EDGE_THRESHOLD = 575;
        const int TOP_EDGE_THRESHOLD = 50;
        const int BOTTOM_EDGE_THRESHOLD = 355;

        ValueClass _valueClass;

        /// <summary>
        /// firstX, firstY, radius and both distances are written only by Prepare.
        /// </summary>
        public int firstX;	// circle's top left X
        public int firstY;	// circle's top left Y
        public int radius;
        public double distanceX;
        public double distanceY;

        //for Tips Shape Detection
        public int whLow;
        /// <summary>
        /// Together with whLow, these bands are set by Setup from the tip-well width. For a width
        /// of 30 they come to 27–42 pixels of box, 450–990 of area and 75–111 of perimeter.
        /// </summary>
        public int whHigh;
        public int sizeLow;
        public int sizeHigh;
        public int periLow;
        public int periHigh;

        /// <summary>
        /// The crop rectangle is shared by Prepare and TipsDetection_2Stage; it stays at zero size
        /// until Setup runs.
        /// </summary>
        public int cropX;
        public int cropY;
        public int cropW;    //width
        public int cropH;   //height

        public double wAvg;
        public bool _diagnose = false;

        /// <summary>
        /// Needs Setup to have filled the crop and band fields. The lower bands are cut to two
        /// thirds with integer division (whLow 28 gives 28/3*2 = 18), and detect=false uses the
        /// loose shape limit, so more candidate wells survive.
        /// </summary>
        public void Prepare(Image<Bgr, Byte> frame)
        {
            int[] arrXY = new int[4];

            List<Rectangle> sqList = new List<Rectangle>();
            frame = frame.Copy(new Rectangle(cropX, cropY, cropW, cropH)); //selecting ROI to crop
            Image<Gray, Byte> canny = pC.ProcessImg(frame, StaticClass.PROCESSIMG_TYPE_TIPDETECTION);

            sqList = pC.CircleDetect(canny, whLow / 3 * 2, whHigh, sizeLow / 3 * 2, sizeHigh, periLow / 3 * 2, periHigh, true, false); //when detect=false, it's teaching/drawing. True, when detect/inspect

            frame.Dispose();
            arrXY = TeachPosition(sqList);
            // The extremes span 12 columns and 8 rows of centres, hence 11 and 7 gaps. X centres
            // from 20 to 350 give distanceX 30, and 30*0.395 = 11.85 is rounded by Convert to
            // radius 12.
            distanceX = (double)(arrXY[2] - arrXY[0]) / 11;
            distanceY = (double)(arrXY[3] - arrXY[1])/7;

            //Preparing for inspection
            radius = Convert.ToInt16(distanceX * 0.395);
            firstX = arrXY[0];
            firstY = arrXY[1];

            // The origin is clamped to at least 1, which also covers an empty list, where
            // TeachPosition returns all zeros.
            if (firstX < 1) firstX = 1;
            if (firstY < 1) firstY = 1;
        }

        /// <summary>
        /// Returns [min X, min Y, max X, max Y] over the rectangle centres (integer halves), taken
        /// per axis, so the corners need not come from one rectangle; with no rectangles every
        /// entry is 0.
        /// </summary>
        public int[] TeachPosition(List<Rectangle> rects)
        {
            List<int> listTipBoxX = new List<int>();
            List<int> listTipBoxY = new List<int>();
            int[] Sequence = new int[4];

            foreach (Rectangle rect in rects)
            {
                listTipBoxX.Add(rect.Left + rect.Width / 2);
                listTipBoxY.Add(rect.Top + rect.Height / 2);
            }//end foreach

            if (listTipBoxX.Count > 0 && listTipBoxY.Count > 0)
            {
                Sequence[0] = listTipBoxX.Min();
                Sequence[1] = listTipBoxY.Min();
                Sequence[2] = listTipBoxX.Max();   //last X
                Sequence[3] = listTipBoxY.Max();   //last y
            }//end of if

            return Sequence;
        }

        public int Run(Boolean diagnose, int brightness, Capture capture)  //returns TIPBOX_FULL or TIPBOX_NOTFULL
        {
            // Setup runs first so the crop and bands match the current tip-well width.
            Setup();
            _diagnose = diagnose;
            Image<Bgr, Byte> frame = null;

            if (_valueClass.DiagnosticInputFromFiles)
            {
                if (File.Exists(_valueClass.DiagnosticFileFolder + "VisionTipBoxImage.bmp") == true)
                {
                    frame = new Image<Bgr, Byte>(_valueClass.DiagnosticFileFolder + "VisionTipBoxImage.bmp"); //Image<Bgr, Byte> for color
                }
            }
            else
            {
                frame = StaticClass.AcquireFrame(brightness, ref capture);  //only for a color frame.

                // Saved under the same name the file branch reads, so a recorded run can be
                // replayed with DiagnosticInputFromFiles.
                if (_valueClass.DiagnosticInputToFiles)
                {
                    Bitmap bm = frame.ToBitmap();
                    bm.Save(_valueClass.DiagnosticFileFolder + "VisionTipBoxImage.bmp", System.Drawing.Imaging.ImageFormat.Bmp);
                }
            }

            int result_2Stage = TipsDetection_2Stage(frame);
            // The frame can be disposed here because TipDiagnose holds its own copy of the cropped
            // area.
            frame.Dispose();
            return result_2Stage;
        }

        public void Setup()
        {
            wAvg = StaticClass.TIP_WELL_WIDTH;

            // Convert.ToInt16 rounds and throws OverflowException past 32767; sizeHigh reaches
            // that once the width exceeds about 172.
            whLow = Convert.ToInt16(Math.Round(wAvg * 0.9));
            whHigh = Convert.ToInt16(Math.Round(wAvg * 1.4));
            sizeLow = Convert.ToInt16(Math.Round(wAvg * (wAvg * 0.5)));
            sizeHigh = Convert.ToInt16(Math.Round((wAvg * wAvg) * 1.1));
            periLow = Convert.ToInt16(Math.Round((wAvg) * 2.5));
            periHigh = Convert.ToInt16(Math.Round((wAvg) * 3.7));

            cropX = StaticClass.tipCropX;
            cropY = StaticClass.tipCropY;
            
            // The crop spans 15.5 by 10.6 well widths from the crop origin, for example 465 by 318
            // pixels for a width of 30.
            cropW = Convert.ToInt16(Math.Round(15.5 * StaticClass.TIP_WELL_WIDTH));
            cropH = Convert.ToInt16(Math.Round(10.6 * StaticClass.TIP_WELL_WIDTH));
        }

        public int TipsDetection_2Stage(Image<Bgr, Byte> frame) 
        {
            //crop the frame to get tipsframe_crop ==> this is used for saving to TipDiagnose.rgbImage at the end
            Image<Bgr, Byte> tipsframe_crop = frame.Copy(new Rectangle(cropX, cropY, cropW, cropH)); //selecting ROI to crop

            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm af = new DisplayAcquiredFrameForm(tipsframe_crop.ToBitmap(), "Tip Detection2, Cropped area");
                af.ShowDialog();
            }

            // The copy is taken before gamma correction, so the diagnostic image shows the area as
            // acquired.
            tDia.rgbImage = tipsframe_crop.Copy(); //used in GetDiagnose()

            // Gamma correction changes the caller's whole frame in place, not the crop. Everything
            // after this works in full-frame coordinates.
            frame._GammaCorrect(2.0);  //This is just to fix for lighting

            //Convert frame into a grayscale of stage 1 with HLS ==> Equalization

            Image<Hls, Byte> frameHLS_stage1 = new Image<Hls, Byte>(frame.Bitmap);
            // Equalizing only the lightness channel spreads brightness while leaving hue and
            // saturation alone.
            Image<Gray, Byte> imgGrayHLS_Stage1_hist = frameHLS_stage1[1]; //getting L channel, [1]
            imgGrayHLS_Stage1_hist._EqualizeHist(); //Equalize the results for 1: after [1] extraction
            frameHLS_stage1[1] = imgGrayHLS_Stage1_hist;
            
            Image<Bgr, Byte> frameBGR = frameHLS_stage1.Convert<Bgr, Byte>();
            Image<Gray, Byte> grayStage1 = frameBGR.Convert<Gray, Byte>(); //Convert frame from HLS to Gray

            // Halving and restoring the size smooths the image, so circle edges are less ragged
            // for the Hough transform.
            Image<Gray, Byte> downedGrayStage1 = grayStage1.PyrDown(); 
            Image<Gray, Byte> grayStage1_corr = downedGrayStage1.PyrUp(); //to cancel the extreme jaggedness

            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm af = new DisplayAcquiredFrameForm(grayStage1_corr.ToBitmap(), "Tip Detection_2Stage, GrayStage1");
                af.ShowDialog();
            }

            //Convert frame into a grayscale of stage 2 with HSV ==> hue range
            Image<Hsv, Byte> frameHSV_stage2 = frameBGR.Convert<Hsv, Byte>(); //Convert frame into a grayscale stage 2
            Image<Gray, Byte>[] rgbHistChannels_stage2 = frameHSV_stage2.Split(); //H:0,S:1,V:2
            // InRange gives 255 where hue is 0–11 on OpenCV's 0–179 byte scale and 0 elsewhere.
            // After the same smoothing as stage 1, mask pixels can take values in between.
            Image<Gray, Byte> imgGrayHSV_Stage2 = rgbHistChannels_stage2[0].InRange(new Gray(0), new Gray(11));
            Image<Gray, Byte> grayStage2 = imgGrayHSV_Stage2;

            Image<Gray, Byte> downedGrayStage2 = grayStage2.PyrDown();
            Image<Gray, Byte> grayStage2_corr = downedGrayStage2.PyrUp();

            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm af = new DisplayAcquiredFrameForm(grayStage2_corr.ToBitmap(), "Tip Detection_2Stage, GrayStage2");
                af.ShowDialog();
            }

            return GetTipsStatus(frame, grayStage1_corr, grayStage2_corr);
        }

        /// <summary>
        /// find available circles in TipBox
        /// </summary>
        /// <param name="img"></param>
        /// <param name="grayStage1"></param>
        /// <param name="grayStage2"></param>
        /// <returns></returns>
        int GetTipsStatus(Image<Bgr, Byte> img, Image<Gray, Byte> grayStage1, Image<Gray, Byte> grayStage2)
        {
            int ret = TIPBOX_FULL;

            Gray cannyThreshold = new Gray(70);
            Gray cannyThresholdLinking = new Gray(35);

            Gray circleAccumulatorThreshold = new Gray(320);
            int minRadius = 12;
            int maxRadius = 25;
            double minDist = 10; //minimum distance between two circles
            double dp = 6; //resolution of the accumulator: dp=1 same as the input image, dp=2 half as big width and height

            // Runs the accumulator at 1/6 resolution, with centres at least 10 pixels apart and
            // radii 12–25. Only the result list for channel 0 is kept.
            CircleF[] circles = grayStage1.HoughCircles(
            cannyThreshold, circleAccumulatorThreshold,
            dp,												//Resolution of the accumulator used to detect centers of the circles
			minDist,										//min distance 
			minRadius,										//min radius
            maxRadius).ToArray()[0];						//max radius

            //prep to draw rows and columns of tips
            Font font = new Font("Arial", 8, FontStyle.Bold);
            // Groups centre X values into columns: a centre within 20 pixels of an existing key
            // adds to that key's count, otherwise it starts a new key. The Y pass below does the
            // same for rows.
            SortedList<int, int> sortedXVals = new SortedList<int, int>();
            int val = -1;
            int val2 = 0;
            foreach (CircleF circle in circles)
            {
                val = GetExistingRowColVal((int)circle.Center.X, ref sortedXVals);
                if (val != -1)
                {
                    sortedXVals.TryGetValue(val, out val2);
                    sortedXVals[val] = val2 + 1;
                }
                else
                {
                    sortedXVals.Add((int)circle.Center.X, 1);
                }
            }

            SortedList<int, int> sortedYVals = new SortedList<int, int>();
            val = -1;
            val2 = 0;
            foreach (CircleF circle in circles)
            {
                val = GetExistingRowColVal((int)circle.Center.Y, ref sortedYVals);
                if (val != -1)
                {
                    sortedYVals.TryGetValue(val, out val2);
                    sortedYVals[val] = val2 + 1;
                }
                else
                {
                    sortedYVals.Add((int)circle.Center.Y, 1);
                }
            }

            foreach (CircleF circle in circles)
            {
                  val = GetExistingRowColVal((int)circle.Center.X, ref sortedXVals);

                // A circle centred outside the edge limits gets no label and cannot change the
                // result.
                if ((int)circle.Center.X < LEFT_EDGE_THRESHOLD || (int)circle.Center.X > RIGHT_EDGE_THRESHOLD)
                {
                }
                else
                {
                    val = GetExistingRowColVal((int)circle.Center.Y, ref sortedYVals);
                    if ((int)circle.Center.Y < TOP_EDGE_THRESHOLD || (int)circle.Center.Y > BOTTOM_EDGE_THRESHOLD)
                    {
                    }
                    else
                    {
                        Graphics g = Graphics.FromImage(img.Bitmap);

                        // The 15 by 15 sample starts at the centre and extends right and down, so
                        // it covers the lower-right of the tip rather than being centred on it.
                        // The ROI stays set on grayStage2 afterwards.
                        grayStage2.ROI = new Rectangle((int)circle.Center.X, (int)circle.Center.Y, 15, 15);
                        Gray grayLevel = grayStage2.GetAverage();

                        // With unsmoothed 0/255 pixels, an average above 130 means just over half
                        // the patch is in the hue range. Such a spot is labelled red and marks the
                        // box not full, and the loop keeps labelling the remaining circles.
                        if (grayLevel.MCvScalar.v0 > THRESHOLD_MISSINGTIP_COLOR)
                        {
                            g.DrawString(Convert.ToInt16(circle.Center.X).ToString(), font, Brushes.Red, circle.Center);
                            ret = TIPBOX_NOTFULL;
                        }
                        else
                        {
                            g.DrawString(Convert.ToInt16(circle.Center.X).ToString(), font, Brushes.Green, circle.Center);
                        }
                    }
                }
            }//end of foreach (CircleF circle in circles)

            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm af = new DisplayAcquiredFrameForm(img.ToBitmap(), "GetTipsStatus, Processed");
                af.ShowDialog();
            }

            return ret;
        }

        /// <summary>
        /// Scans keys in ascending order and returns the first one within ±20 inclusive. With keys
        /// 100 and 150, a value of 118 maps to 100 and a value of 200 returns -1.
        /// </summary>
        private int GetExistingRowColVal(int val, ref SortedList<int, int> sortedCircles)
        {
            int ret = -1;
            foreach (KeyValuePair<int, int> kp in sortedCircles)
            {
                if (val >= (kp.Key - 20) && val <= (kp.Key + 20))
                {
                    return kp.Key;
                }
            }

            return ret;
        }

        //set var
        public void Init(ValueClass vc)
        {
            // Must be called before Run, which reads every diagnostic setting from this object.
            _valueClass = vc;
        }

        //release var
        public void Release()
        {
        }

        public TipDiagnose GetDiagnose()
        {
            // Always returns the same instance, whose rgbImage is replaced on every Run.
            return tDia;
        }
    }
}
