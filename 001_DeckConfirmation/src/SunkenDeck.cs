/*
 * Classifies the four quadrants of one deck image by the circles found in each, returning 0, 2 or
 * 3 per quadrant. Run gets a frame, either replayed from a saved bitmap or taken from the camera
 * and optionally recorded, then makes a fresh diagnose object and hands the frame to CalcSunken.
 * CalcSunken splits the frame into quadrants and calls GetHeight on each. The shared field _four
 * tells GetHeight and DisplayOverlay which diagnose slot to fill. init must be called before Run,
 * since both Run and GetHeight read the value class.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DeckConfirmation
{
    public class SunkenDeck
    {
        /// <summary>
        /// Set by init; Run and GetHeight read its flags and folder.
        /// </summary>
        private ValueClass _valueClass;
        /// <summary>
        /// Quadrant index 0 to 3 currently being processed; it selects the slot in the diagnose
        /// arrays.
        /// </summary>
        private int _four;
        /// <summary>
        /// GetHeight writes its edgeImage slot even with diagnostics off, so CalcSunken depends on
        /// Run having created this object.
        /// </summary>
        private SunkenDeckDiagnose _sDia;
        private bool _diagnose = false;
        private ProcessCircle _pC = new ProcessCircle();
        /// <summary>
        /// Returns one result per quadrant; brightness is only used when a frame is taken from the
        /// camera.
        /// </summary>
        public int[] Run(bool diagnose, Int32 brightness, Emgu.CV.Capture capture)
        {
            _diagnose = diagnose;

            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> frame = null;

            // In replay mode the bitmap under the same name that camera mode records is loaded
            // instead of taking a camera frame.
            if (_valueClass.DiagnosticInputFromFiles)
            {
                // Read the file from the disk.
                if (System.IO.File.Exists(_valueClass.DiagnosticFileFolder + "VisionSunkenDeck.bmp"))
                {
                    Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte> tempFrame = 
                        new Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte>(_valueClass.DiagnosticFileFolder + "VisionSunkenDeck.bmp");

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
                    saveBmp.Save(_valueClass.DiagnosticFileFolder + "VisionSunkenDeck.bmp", System.Drawing.Imaging.ImageFormat.Bmp);
                }
            }

            // A new diagnose object per run keeps results of an earlier run from remaining.
            _sDia = new SunkenDeckDiagnose();
            return CalcSunken(frame);
        }

        
        /// <summary>
        /// Result order is top left, bottom left, top right, bottom right.
        /// </summary>
        public int[] CalcSunken(Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte> img)
        {
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> img0 = img.Clone();  //top left
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> img1 = img.Clone();  //bot left
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> img2 = img.Clone();  //top right
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> img3 = img.Clone();  //bot right

            // Each region is half the frame less 2 or 3 pixels. For a 640x480 frame: 318x238 at
            // (0,0), 317x237 at (0,240), 317x238 at (320,0), 317x237 at (320,240).
            img0.ROI = new System.Drawing.Rectangle(0, 0, img0.Width / 2 - 2, img0.Height / 2 - 2);
            img1.ROI = new System.Drawing.Rectangle(0, img1.Height / 2, img1.Width / 2 - 3, img1.Height / 2 - 3);
            img2.ROI = new System.Drawing.Rectangle(img2.Width / 2, 0, img2.Width / 2 - 3, img2.Height / 2 - 2);
            img3.ROI = new System.Drawing.Rectangle(img3.Width / 2, img3.Height / 2, img3.Width / 2 - 3, img3.Height / 2 - 3);

            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> dumbImg1 = img0.Clone();
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> dumbImg2 = img1.Clone();
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> dumbImg3 = img2.Clone();
            Emgu.CV.Image<Emgu.CV.Structure.Bgr, Byte> dumbImg4 = img3.Clone();

            int[] result = new int[4];

            // _four must be set before both the diagnostic copy and GetHeight, since both index
            // the diagnose arrays with it.
            _four = 0; //diagnositcs
            if (_diagnose)
            {
                _sDia.userImage[_four] = dumbImg1.Copy();
            }
            result[0] = GetHeight(dumbImg1);
            _four = 1; //diagnositcs
            if (_diagnose)
            {
                _sDia.userImage[_four] = dumbImg2.Copy();
            }
            result[1] = GetHeight(dumbImg2);
            _four = 2; //diagnositcs
            if (_diagnose)
            {
                _sDia.userImage[_four] = dumbImg3.Copy();
            }
            result[2] = GetHeight(dumbImg3);
            _four = 3; //diagnositcs
            if (_diagnose)
            {
                _sDia.userImage[_four] = dumbImg4.Copy();
            }
            result[3] = GetHeight(dumbImg4);

            return result;
        }

        /// <summary>
        /// Returns 0 when fewer than four circles are found. Otherwise it returns 3 or 2, depending
        /// on the average circle area and the count of near-square circles.
        /// </summary>
        public int GetHeight(Emgu.CV.Image<Emgu.CV.Structure.Bgr, byte> img)
        {  
            int masterProcID =  StaticClass.PROCESSIMG_TYPE_SD_GETHEIGHT;

            masterProcID = StaticClass.PROCESSIMG_TYPE_TIPDETECTION;

            Emgu.CV.Image<Emgu.CV.Structure.Gray, Byte> edgeImg = _pC.ProcessImg(img, masterProcID);


            // ShowDialog is modal, so processing waits here until the window is closed.
            if (_valueClass.DiagnosticShowDisplays)
            {
                DisplayAcquiredFrameForm form = new DisplayAcquiredFrameForm(edgeImg.ToBitmap(), "Sunken Deck, Canny");
                form.ShowDialog();
            }

            _sDia.edgeImage[_four] = edgeImg;
            if (_diagnose)
            {
                _sDia.edgeImage[_four] = edgeImg.Copy();
            }

            // Detection limits scale with TIP_WELL_WIDTH; for a width of 32 the min and max come
            // to 15 and 50, the minimum distance to 2500 and the jitter to 270 after rounding.
            List<System.Drawing.Rectangle> rects = _pC.CircleDetect(edgeImg,
            Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 0.46), //min
            Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 1.56), //max
            0,
            Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 78.13), //mindistance
            Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 1.56), //wellwidth
            Convert.ToInt16(StaticClass.TIP_WELL_WIDTH * 08.44), //jitter
            true,
            false);

            if (rects.Count < 4)
            {
                return 0;
            }
            else
            {
                List<System.Drawing.Rectangle> filteredRects = new List<System.Drawing.Rectangle>();
                List<int> filteredSizes = new List<int>();

                int xyDifference = 0;
                // Keeps only rectangles whose sides differ by at most 2 pixels: 20x22 passes,
                // 20x23 is dropped.
                foreach (System.Drawing.Rectangle r in rects)
                {//our rectangles aren't perfect circles... they're off by 1 or 2 here and there.
                    if (r.Width > r.Height)
                    {
                        xyDifference = r.Width - r.Height;
                    }
                    else
                    {
                        xyDifference = r.Height - r.Width;
                    }
                    if (xyDifference <= 2)
                    {
                        // Size is taken as the rectangle area.
                        filteredSizes.Add(r.Width * r.Height);
                        filteredRects.Add(r);
                    }
                }

                // When no rectangle passed the squareness filter the average is taken as 0.
                double avg = filteredSizes.Count > 0 ? filteredSizes.Average() : 0;
                if (_diagnose)
                {
                    _sDia.sizes[_four] = avg;
                }
                // Defaults to 2 and becomes 3 when the average area lies in [0.7, 1.465) times
                // TIP_WELL_WIDTH squared; for a width of 32 that is 716.8 up to 1500.16.
                int distance = 2;
                if (avg >= StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * 0.7 && avg < StaticClass.TIP_WELL_WIDTH * StaticClass.TIP_WELL_WIDTH * 1.465) //at depth 3, circle is perfect size. add offsets when not working
                {
                    distance = 3;
                }

                if (distance == 3)
                {
                    DisplayOverlay(ref filteredRects, true);
                    return 3;
                }
                else
                {
                    // Outside that area range, 25 or more square rectangles give 2; fewer give 3,
                    // and so does an empty filtered list, whose average was taken as 0.
                    if (filteredRects.Count >= 25)
                    {
                        DisplayOverlay(ref filteredRects, false);
                        return 2;
                    }
                    else
                    {
                        DisplayOverlay(ref filteredRects, true);
                        return 3;
                    }
                }
            }

        }

        /// <summary>
        /// Draws nothing unless diagnosing. It draws on the quadrant copy selected by _four, green
        /// when success is true and in the other colour when false.
        /// </summary>
        private void DisplayOverlay(ref List<System.Drawing.Rectangle> rects, bool success)
        {
            foreach (System.Drawing.Rectangle r in rects)
            {
                if (_diagnose)
                {
                    if (success)
                    {
                        _sDia.userImage[_four].Draw(r, new Emgu.CV.Structure.Bgr(System.Drawing.Color.Green), 1);
                    }
                    else
                    {
                        _sDia.userImage[_four].Draw(r, new Emgu.CV.Structure.Bgr(100, 0, 255), 1);
                    }
                }
            }
        }
        public void init(ValueClass vc)
        {
            _valueClass = vc;
        }

        public void Release()
        {

        }

        /// <summary>
        /// Returns the object from the latest Run, or null before any Run.
        /// </summary>
        public SunkenDeckDiagnose GetDiagnose()
        {
            return _sDia;
        }
    }
}
