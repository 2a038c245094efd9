/*
 * Turns colour frames into Canny edge maps and picks out tip-well shaped rectangles from an edge
 * map. ProcessImg chooses a Canny threshold pair from a type code, while
 * ProcessImg_SpecifyThresholds takes the pair from the caller and also hands back the grayscale.
 * CircleDetect walks the outer contours of such an edge map. It keeps those whose box, area and
 * perimeter fall inside the given bands and whose shape matches a stored reference tip-well image,
 * and returns their bounding rectangles.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Emgu.CV;
using Emgu.CV.Structure;
using System.Drawing;
using System.Windows.Forms;

namespace DeckConfirmation
{
    public class ProcessCircle
    {
        /// <summary>
        /// Each accepted type maps to a fixed (high, linking) Canny pair. An unknown type throws
        /// before any image work is done.
        /// </summary>
        public Image<Gray, Byte> ProcessImg(Image<Bgr, Byte> img, int type)
        {
            Gray cannyThreshold;
            Gray cannyThresholdLinking;
            if (type == StaticClass.PROCESSIMG_TYPE_TIPSHAPEDETECT)
            {
                cannyThreshold = new Gray(70);
                cannyThresholdLinking = new Gray(30);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_TIPDETECTION)
            {
                cannyThreshold = new Gray(70);
                cannyThresholdLinking = new Gray(30);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_SD_GETHEIGHT)
            {
                cannyThreshold = new Gray(220);
                cannyThresholdLinking = new Gray(90);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_RESERVOIR)
            {
                cannyThreshold = new Gray(190); //170 caused clipping
                cannyThresholdLinking = new Gray(80);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_RECEDGEIMAGE || type == StaticClass.PROCESSIMG_TYPE_RES_12AndDWP)
            {
                cannyThreshold = new Gray(50);
                cannyThresholdLinking = new Gray(20);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_384CALCHEIGHT || type == StaticClass.PROCESSIMG_TYPE_FINDNOTCH)
            {  //should take care of calcCenter & Height
                cannyThreshold = new Gray(120);
                cannyThresholdLinking = new Gray(60);
            }
            else if (type == StaticClass.PROCESSIMG_TYPE_RES_1And4)
            {
                cannyThreshold = new Gray(220);
                cannyThresholdLinking = new Gray(90);
            }
            else
            {
                throw new Exception("Error in ProcessImg(), Invalid type: " + type.ToString());
            }

            //exclusive for TipShapes and TipDetection
            if (type == StaticClass.PROCESSIMG_TYPE_TIPSHAPEDETECT || type == StaticClass.PROCESSIMG_TYPE_TIPDETECTION)
            {
                // For the two tip types, the lightness channel (index 1 of HLS) is
                // histogram-equalized before graying, which evens out uneven lighting; the input
                // image is left undisposed on this branch.
                Image<Hls, Byte> imgHLS = new Image<Hls, Byte>(img.Bitmap);
                Image<Gray, Byte> imgGrayHLS = imgHLS[1]; //getting L channel, [1]
                imgGrayHLS._EqualizeHist();
                imgHLS[1] = imgGrayHLS;

                Image<Bgr, Byte> imgBGR = imgHLS.Convert<Bgr, Byte>();
                Image<Gray, Byte> imgBGR_Gray = imgBGR.Convert<Gray, Byte>(); //WellCopy, is grayed

                // The literal 70/30 matches the pair chosen above for both tip types.
                Image<Gray, Byte> imgBGR_Gray_Canny = imgBGR_Gray.Canny(new Gray(70), new Gray(30));

                return imgBGR_Gray_Canny;
            }
            else
            {
                Image<Gray, Byte> gray = img.Convert<Gray, Byte>();  //Bgr->Gray by Default
                // From here on the caller's img is disposed, so it must not be used after this
                // call for any non-tip type.
                img.Dispose();
                Image<Gray, Byte> canny = gray.Canny(cannyThreshold, cannyThresholdLinking);

                return canny;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="img"></param>
        /// <param name="threshold"></param>
        /// <param name="thresholdLinking"></param>
        /// <param name="gray"></param>
        /// <returns></returns>
        public Image<Gray, Byte> ProcessImg_SpecifyThresholds(Image<Bgr, Byte> img, int threshold, int thresholdLinking, ref Image<Gray, Byte> gray)
        {
            Gray cannyThreshold = new Gray(threshold);
            Gray cannyThresholdLinking = new Gray(thresholdLinking);
            // The grayscale leaves through ref, so the caller keeps it alongside the returned edge
            // map; img is disposed right after conversion.
            gray = img.Convert<Gray, Byte>();  //Bgr->Gray by Default
            img.Dispose();
            Image<Gray, Byte> canny = gray.Canny(cannyThreshold, cannyThresholdLinking);


            return canny;
        }

        /// <summary>
        /// one of good for Tips	(black)
        /// </summary>
        /// <param name="cannyEdges"></param>
        /// <param name="edgeLow"></param>
        /// <param name="edgeHigh"></param>
        /// <param name="detect"></param>
        public List<Rectangle> CircleDetect(Image<Gray, Byte> cannyEdges, int edgeLow, int edgeHigh, int sizeLow, int sizeHigh, int periLow, int periHigh, bool draw, bool detect)
        {
            // The reference shape comes from a stored tip-well image, edged with its own fixed
            // 200/90 thresholds and independent of the caller's edge map.
            Image<Bgr, Byte> img = new Image<Bgr, Byte>(StaticClass.GetTipWellImage());
            Image<Gray, Byte> gray = img.Convert<Gray, Byte>();  //Bgr->Gray by Default

            Gray cannyThreshold = new Gray(200);
            Gray cannyThresholdLinking = new Gray(90);

            Image<Gray, Byte> canny = gray.Canny(cannyThreshold, cannyThresholdLinking);

            List<Rectangle> sqList = new List<Rectangle>();
            using (MemStorage stor = new MemStorage())
            using (MemStorage stor2 = new MemStorage())
             {
                 // Only the first contour of this list is used, as the sample that every candidate
                 // is scored against.
                 Contour<System.Drawing.Point> contourSample = canny.FindContours(Emgu.CV.CvEnum.CHAIN_APPROX_METHOD.CV_CHAIN_APPROX_SIMPLE, Emgu.CV.CvEnum.RETR_TYPE.CV_RETR_LIST, stor);
                // Only outer contours of the caller's edge map are walked, so holes inside a well
                // outline are not tested separately.
                for (Contour<System.Drawing.Point> contours = cannyEdges.FindContours(Emgu.CV.CvEnum.CHAIN_APPROX_METHOD.CV_CHAIN_APPROX_SIMPLE, Emgu.CV.CvEnum.RETR_TYPE.CV_RETR_EXTERNAL, stor2); contours != null; contours = contours.HNext)
                {
                   // Simplifies each contour with a tolerance of 2% of its own perimeter (2 pixels
                   // for a 100-pixel outline) before its box, area and perimeter are measured.
                   Contour<System.Drawing.Point> currentContour = contours.ApproxPoly(contours.Perimeter * 0.02, stor2);

                    double area = currentContour.Area;
                    Rectangle rect = currentContour.BoundingRectangle;
                    double peri = currentContour.Perimeter;

                    // All bounds are exclusive, and width and height share the same
                    // edgeLow..edgeHigh band.
                    if (rect.Width > edgeLow && rect.Width < edgeHigh && rect.Height > edgeLow && rect.Height < edgeHigh && area > sizeLow && area < sizeHigh && peri > periLow && peri < periHigh)
                    {
                        double ratio = CvInvoke.cvMatchShapes(contourSample, currentContour, Emgu.CV.CvEnum.CONTOURS_MATCH_TYPE.CV_CONTOUR_MATCH_I2, 0);
                        // Lower cvMatchShapes I2 scores mean closer shapes. The limit is 0.03 for
                        // strict inspection and 10.0 for loose teaching, which lets most
                        // size-qualified contours through.
                        double threshold = detect ? 0.03 : 10.0;
                        if (ratio < threshold)
                        {
                            sqList.Add(rect);
                            // The boxes are drawn into the caller's edge map, so later users of
                            // cannyEdges see them.
                            if (draw) cannyEdges.Draw(rect, new Gray(155), 2); //or Rectangle
                        }//end of if
                    }//end of if
                }//end for
                // The storages are emptied before the using block ends, so contours from them
                // become invalid and only plain Rectangles leave the method.
                CvInvoke.cvClearMemStorage(stor2);
                CvInvoke.cvClearMemStorage(stor);
            }//end of Using

            img.Dispose();
            canny.Dispose();
 
            return sqList;
        }//end of CircleDetect
    }
}
