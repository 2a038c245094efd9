/*
 * Holds shared constants for deck image checks and the camera helpers that feed them. AcquireFrame
 * is the entry point for images: it asks GetAverageOfFrames for five frames. AcquireFrame_DoWork
 * fetches each frame through QueryFrame, screens it with GetNumDarkPixels and rebuilds the capture
 * when frames come back empty, and the five frames are then averaged channel by channel. The
 * capture object is passed by ref throughout, so a camera rebuilt during acquisition replaces the
 * caller's instance. SetupCameraProperties stands apart: it binds the first video input device
 * through DirectShow to apply brightness, contrast, backlight compensation, sharpness and gamma.
 * GetVisionFilesDirectory roots the image file paths under the common application data folder.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices; // for DllImport
using Emgu.CV; // OpenCV-Emgu-2.4.5.1764
using Emgu.CV.Structure;
using Emgu.CV.CvEnum;
using Emgu.CV.UI;
using Emgu.CV.Util;
using MileVia.Shared.Consumables;
using DirectShowLib; // DirectShowLibDotNet-Microsoft.DirectX.DirectShowLib9.0-9.15.0
using System.IO;
using MaestroWellPlateMaster;

namespace DeckConfirmation
{
    /// <summary>
    /// Static, so every field below is process-wide; the public fields that are not const can be
    /// reassigned by any caller, and the new value is seen everywhere.
    /// </summary>
    public static class StaticClass
    {
        #region Mthds

        internal static double TIP_WELL_WIDTH = 32;
        internal static int tipCropX = 98, tipCropY = 40;
        /// <summary>
        /// File names only; GetPlateWellImage and GetTipWellImage prefix them with the vision files
        /// directory.
        /// </summary>
        internal static String PLATE_WELL_IMAGE = "h2.jpg";
        internal static String TIP_WELL_IMAGE = "a2h.jpg";

        /// <summary>
        /// Processing type codes. RES_12AndDWP and RECEDGEIMAGE share -3, and 384CALCHEIGHT and
        /// FINDNOTCH share -4, so a test against one of a pair also matches the other.
        /// </summary>
        public static int PROCESSIMG_TYPE_TIPSHAPEDETECT = 1;
        public static int PROCESSIMG_TYPE_TIPDETECTION = -10;
        public static int PROCESSIMG_TYPE_SD_GETHEIGHT = -1;
        public static int PROCESSIMG_TYPE_RESERVOIR = -2;
        public static int PROCESSIMG_TYPE_RES_12AndDWP = -3;
        public static int PROCESSIMG_TYPE_RECEDGEIMAGE = -3;
        public static int PROCESSIMG_TYPE_384CALCHEIGHT = -4;
        public static int PROCESSIMG_TYPE_FINDNOTCH = -4;
        public static int PROCESSIMG_TYPE_RES_1And4 = -5;

        /// <summary>
        /// Status codes in the 0 to .4 range, kept apart from the whole-number consumable type
        /// codes below; NO_EXPECTED_CONSUMABLE_TYPE and NO_CONSUMABLE are both 0 and cannot be told
        /// apart by value.
        /// </summary>
        public static double NO_EXPECTED_CONSUMABLE_TYPE = 0;
        public static double NO_CONSUMABLE = 0;
        public static double UNEXPECTED_CONSUMABLE = .1;
        public static double CONSUMABLE_HASNOLID = .2;
        public static double CONSUMABLE_HASLID = .3;
        public static double ASEXPECTED_NOCONSUMABLE = .4;

        /// <summary>
        /// Type codes are doubles: the whole part groups a family (1 for 96-well plates, 4 for
        /// reservoirs, 5 for deep-well plates) and the fraction picks a variant, so PLATE_96 (1)
        /// and PLATE_96_1 (1.1) are distinct values despite the comments. Compare against these
        /// fields rather than retyped literals, since 4.12 and 4.129 differ only in the third
        /// decimal.
        /// </summary>
        public static double PLATE_96 = 1; // or PLATE_96_1
        public static double PLATE_96_1 = 1.1; // or PLATE_96
        public static double PLATE_96_2 = 1.2;
        public static double PLATE_96_3 = 1.3;
        public static double PLATE_96_4 = 1.4;
        public static double TIPBOX = 2; // 200uL Tips, but concern won't likely be legacy tips.
        public static double PLATE_384 = 3;
        public static double RESERVOIR_1 = 4.1;
        public static double RESERVOIR_4 = 4.4;
        public static double RESERVOIR_4TALL = 4.49;
        public static double RESERVOIR_12 = 4.12;
        public static double RESERVOIR_12TALL = 4.129;
        public static double PLATE_96DEEPWELL_SQUARE = 5; 
        public static double PLATE_96DEEPWELL_CIRCLE = 5.1; 

        public static string EXPECTED_COLOR_OPAQUE = "Opaque";
        public static string EXPECTED_COLOR_CLEAR = "Clear";
        public static string EXPECTED_COLOR_BLUE = "Blue";

        /// <summary>
        /// Location and feature designation strings are const, so they are compiled into callers
        /// and can serve as switch labels.
        /// </summary>
        public const string LOCATIONTYPE_PLATELOCATOR = "PlateLocator";
        public const string LOCATIONTYPE_CPAC_MICROPLATE = "CPAC_Microplate";
        public const string LOCATIONTYPE_CPAC_RESERVOIR = "CPAC_Reservoir";
        public const string LOCATIONTYPE_CPAC_DEEPWELL = "CPAC_Deepwell";
        public const string LOCATIONTYPE_CPAC_UNSPECIFIED = "CPAC_Unspecified";
        public const string LOCATIONTYPE_SHAKER = "Shaker";
        public const string LOCATIONTYPE_TIPSWASTECHUTE = "TipsWasteChute";
        public const string LOCATIONTYPE_MAGNET = "Magnet";
        public const string LOCATIONTYPE_RECESSEDPOSITION = "RecessedPosition";

        public const string FEATURE_DESIGNATION_RECOGNITION = "Rec";
        public const string FEATURE_DESIGNATION_SUNKENDECK = "SD";
        public const string FEATURE_DESIGNATION_TIP = "Tip";
        public const string FEATURE_DESIGNATION_NOTCH = "Notch";
        public const string FEATURE_DESIGNATION_HEIGHT384 = "Height";

        /// <summary>
        /// Grey level on the 0 to 255 byte scale; GetNumDarkPixels uses its own fixed limit of 30
        /// instead.
        /// </summary>
        public const int WHITE_THRESHOLD_VALUE = 200;

        /// <summary>
        /// Result slots of the four image quadrants (image origin at the left top). The camera image
        /// is upside down to the operator, so the slots read lower-right, upper-right, lower-left,
        /// upper-left in the operator's view.
        /// </summary>
        public enum LeftTopOrigin
        {
            /// <summary>
            /// Values run down the left image column and then down the right, so index = 2 × column
            /// + row; for example quad4 is column 1, row 1, giving 3.
            /// </summary>
            quad1 = 0,  // image upper left
            quad3 = 1,  // image lower left
            quad2 = 2,  // image upper right
            quad4 = 3,  // image lower right
        }
        public static double GetTWW() { return TIP_WELL_WIDTH; }

        /// <summary>
        /// Plain concatenation works because GetVisionFilesDirectory returns a path that ends in a
        /// backslash.
        /// </summary>
        public static string GetPlateWellImage()
        {
            return GetVisionFilesDirectory() + PLATE_WELL_IMAGE;
        }
        public static string GetTipWellImage()
        {
            return GetVisionFilesDirectory() + TIP_WELL_IMAGE;
        }
        /// <summary>
        /// Example: a 640×480 frame gives Rectangle(60, 40, 560, 380), spanning x 60 to 620 and y
        /// 40 to 420.
        /// </summary>
        public static Rectangle GetCropLarge(int width, int height) { return new Rectangle(60, 40, width - 80, height - 100); }
        /// <summary>
        /// For 640×480 this gives Rectangle(100, 70, 485, 310), spanning x 100 to 585 and y 70 to
        /// 380; there is no bounds check, so a width under 155 or a height under 170 yields a
        /// negative size.
        /// </summary>
        public static Rectangle GetCropSmall(int width, int height) { return new Rectangle(100, 70, width - 155, height - 170); }

        /// <summary>
        /// Returns the per-pixel average of five screened frames; it can throw when no usable frame
        /// arrives, and capture may come back as a new instance.
        /// </summary>
        public static Emgu.CV.Image<Bgr, byte> AcquireFrame(int brightness, ref Emgu.CV.Capture capture)
        {
            // This member invokes private members to acquire an unaltered image
            // AcquireFrame_DoWork: acquires an unaltered image
            // GetAverageOfFrames: averages 5 images
            Emgu.CV.Image<Bgr, byte> Image = GetAverageOfFrames(ref capture);
            return (Image);
        }

        #region Image Average Methods
        /// <summary>
        /// Acquires five images and returns their per-pixel average.
        /// </summary>
        /// <returns></returns>
        private static unsafe Emgu.CV.Image<Bgr, byte> GetAverageOfFrames(ref Emgu.CV.Capture capture)
        {
            // Frames are taken one after another, and AcquireFrame_DoWork screens each one, so
            // every frame can cost up to 50 retries before an exception.
            Emgu.CV.Image<Bgr, byte> Image1 = AcquireFrame_DoWork(99, ref capture);
            Emgu.CV.Image<Bgr, byte> Image2 = AcquireFrame_DoWork(99, ref capture);
            Emgu.CV.Image<Bgr, byte> Image3 = AcquireFrame_DoWork(99, ref capture);
            Emgu.CV.Image<Bgr, byte> Image4 = AcquireFrame_DoWork(99, ref capture);
            Emgu.CV.Image<Bgr, byte> Image5 = AcquireFrame_DoWork(99, ref capture);
            // Arrays 1, 2 and 3 receive channels 0, 1 and 2 of each frame, which in a Bgr image
            // are blue, green and red; they are named by order, not by colour.
            Emgu.CV.Image<Gray, Byte>[] EmguImageBGRArray1 = new Emgu.CV.Image<Gray, Byte>[5];
            Emgu.CV.Image<Gray, Byte>[] EmguImageBGRArray2 = new Emgu.CV.Image<Gray, Byte>[5];
            Emgu.CV.Image<Gray, Byte>[] EmguImageBGRArray3 = new Emgu.CV.Image<Gray, Byte>[5];
            // The if chain only picks the i-th of the five frames.
            for (int i = 0; i < 5; i++)
            {
                Emgu.CV.Image<Bgr, byte> ImageToSplit;
                if (i == 0)
                    ImageToSplit = Image1;
                else if (i == 1)
                    ImageToSplit = Image2;
                else if (i == 2)
                    ImageToSplit = Image3;
                else if (i == 3)
                    ImageToSplit = Image4;
                else
                    ImageToSplit = Image5;

                EmguImageBGRArray1[i] = new Emgu.CV.Image<Gray, byte>(ImageToSplit.Width, ImageToSplit.Height);
                EmguImageBGRArray2[i] = new Emgu.CV.Image<Gray, byte>(ImageToSplit.Width, ImageToSplit.Height);
                EmguImageBGRArray3[i] = new Emgu.CV.Image<Gray, byte>(ImageToSplit.Width, ImageToSplit.Height);
                // cvSplit writes each channel into its own one-byte grey image; the fourth channel
                // slot is IntPtr.Zero because Bgr has only three channels.
                CvInvoke.cvSplit(ImageToSplit, EmguImageBGRArray1[i], EmguImageBGRArray2[i], EmguImageBGRArray3[i], IntPtr.Zero);
            }
            // The output size comes from the first frame, so all five frames must share that size.
            System.Drawing.Size size = CvInvoke.cvGetSize(EmguImageBGRArray1[0]);
            Image<Gray, byte> mergedImageBlue = new Emgu.CV.Image<Gray, byte>(size.Width, size.Height);
            Image<Gray, byte> mergedImageGreen = new Emgu.CV.Image<Gray, byte>(size.Width, size.Height);
            Image<Gray, byte> mergedImageRed = new Emgu.CV.Image<Gray, byte>(size.Width, size.Height);
            Emgu.CV.Image<Bgr, byte> mergedImage = new Emgu.CV.Image<Bgr, byte>(size.Width, size.Height);
            double cumulativeBlueVal = 0;
            double cumulativeGreenVal = 0;
            double cumulativeRedVal = 0;
            // Row j and column k follow the (row, column) argument order of cvGetReal2D. Each
            // pixel costs fifteen reads and three writes through CvInvoke, so this loop takes most
            // of the time of an acquisition.
            for (int j = 0; j < size.Height; j++)
            {
                for (int k = 0; k < size.Width; k++)
                {
                    cumulativeBlueVal = 0;
                    cumulativeGreenVal = 0;
                    cumulativeRedVal = 0;
                    for (int i = 0; i < 5; i++)
                    {
                        cumulativeBlueVal += CvInvoke.cvGetReal2D(EmguImageBGRArray1[i], j, k);
                        cumulativeGreenVal += CvInvoke.cvGetReal2D(EmguImageBGRArray2[i], j, k);
                        cumulativeRedVal += CvInvoke.cvGetReal2D(EmguImageBGRArray3[i], j, k);
                    }
                    // Example: blue values 10, 11, 11, 12 and 12 sum to 56 and average 11.2, which
                    // cvSetReal2D stores in the byte channel as 11.
                    cumulativeBlueVal /= 5;
                    cumulativeGreenVal /= 5;
                    cumulativeRedVal /= 5;
                    CvInvoke.cvSetReal2D(mergedImageBlue, j, k, cumulativeBlueVal);
                    CvInvoke.cvSetReal2D(mergedImageGreen, j, k, cumulativeGreenVal);
                    CvInvoke.cvSetReal2D(mergedImageRed, j, k, cumulativeRedVal);
                }
            }
            // Reassembles the three averaged channels in blue, green, red order into the returned
            // Bgr image.
            CvInvoke.cvMerge(mergedImageBlue, mergedImageGreen, mergedImageRed, IntPtr.Zero, mergedImage);
            return (mergedImage);
        }
        #endregion
        #region Private Mthods
        /// <summary>
        /// Inital method to retrieve a camera image. Retries until an image that is neither empty
        /// nor too dark is obtained.
        /// </summary>
        /// <param name="brightness"></param>
        /// <param name="capture"></param>
        /// <returns>The acquired emgu image</returns>
        private static Emgu.CV.Image<Bgr, byte> AcquireFrame_DoWork(int brightness, ref Emgu.CV.Capture capture)
        {
            Emgu.CV.Image<Bgr, byte> EmguCVFrame = null;

            // Make sure camera init was successful before obtaining image
            while (capture == null)
            {
                // Construction either yields an object or throws, so this loop only covers a null
                // capture from the caller; the new instance reaches the caller through ref.
                capture = new Emgu.CV.Capture();
            }
            EmguCVFrame = QueryFrame(capture);

            // Query frame until a valid image is generated
            int blackpixels = -1;
            int count = 0;
            int darkimgcount = 0;
            int smallimgcount = 0;
            // Short-circuit order matters: GetNumDarkPixels runs only for frames of at least 1×1,
            // and blackpixels keeps that count. A frame is rejected when it is empty or has more
            // than 100000 dark pixels; for a 640×480 frame (307200 pixels) that is about a third
            // of the image.
            while (((EmguCVFrame.Width < 1) || (EmguCVFrame.Height < 1) || ((blackpixels = GetNumDarkPixels(EmguCVFrame)) > 100000)) && (count < 50))
            {
                // Frames that are not empty but too dark only wait and retry; only an empty frame
                // disposes and rebuilds the capture.
                if ((EmguCVFrame.Width >= 1) && (EmguCVFrame.Height >= 1))
                {
                    ++darkimgcount;
                }
                else
                {
                    capture.Dispose();
                    capture = new Emgu.CV.Capture(); // try reinitializing the camera.
                    ++smallimgcount;
                }
                // Each retry waits 50 ms, so 50 retries take at least 2.5 s before the exception
                // below.
                System.Threading.Thread.Sleep(50);
                EmguCVFrame = QueryFrame(capture);
                ++count;
            }
            // count reaches 50 only when the loop has used up its retries; the message reports how
            // many rejections were dark and how many were empty.
            if (count >= 50)
            {
                throw new Exception("Error in StaticClass.AcquireFrame_DoWork(): Unable to get a valid image. Dark images: " + darkimgcount + ", Small images: " + smallimgcount);
            }
            return (EmguCVFrame);
        }

        /// <summary>
        /// Turns a null frame into an exception, so callers can read Width and Height without
        /// checking.
        /// </summary>
        private static Emgu.CV.Image<Bgr, byte> QueryFrame(Emgu.CV.Capture capture)
        {
            Emgu.CV.Image<Bgr, byte> EmguCVFrame = capture.QueryFrame();
            if (EmguCVFrame == null)
            {
                throw new Exception("Error in StaticClass.QueryFrame(): Unable to get any image.");
            }
            return (EmguCVFrame);
        }

        /// <summary>
        /// Scans the whole frame; a pixel counts as dark only when blue, green and red are all
        /// below 30, so (20, 20, 40) is not dark. The cost grows with width × height, and it runs
        /// once per candidate frame.
        /// </summary>
        public static Int32 GetNumDarkPixels(Emgu.CV.Image<Bgr, byte> frame)
        {
            Bgr imagepixel;
            Int32 numblackpixels = 0;
            for (int y = 0; y < frame.Height; y++)
            {
                for (int x = 0; x < frame.Width; x++)
                {
                    imagepixel = frame[y, x];
                    if (imagepixel.Blue < 30 && imagepixel.Green < 30 && imagepixel.Red < 30)
                    {
                        numblackpixels++;
                    }
                }
            }
            return numblackpixels;
        }

        /// <summary>
        /// Returns the directory where the image analysis files are kept.
        /// Example: "C:\ProgramData\DalroVia\NGS\VisionFiles\"
        /// </summary>
        /// <returns></returns>
        public static string GetVisionFilesDirectory()
        {
            // Path.Combine joins the common application data folder with a relative path that ends
            // in a backslash, so the result ends with one too and file names can be appended
            // directly.
            string programdatadir = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), @"DalroVia\NGS\VisionFiles\");
            return programdatadir;
        }

        /// <summary>
        /// This method is public so an outside class, such as MacroMaestro, can setup the camera parameters.
        /// Example of call: StaticClass.SetupCameraProperties(brightness, contrast, backlightcompensation, sharpness, gamma);
        /// </summary>
        /// <param name="brightness"></param>
        /// <param name="contrast"></param>
        /// <param name="backlightcompensation"></param>
        /// <param name="sharpness"></param>
        /// <param name="gamma"></param>
        /// <returns></returns>
        public static void SetupCameraProperties(int brightness, int contrast, int backlightcompensation, int sharpness, int gamma)
        {
            // Only the first video input device that DirectShow lists is configured; with no
            // devices the call does nothing.
            DsDevice[] Video_InputDevices = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice);
            if (Video_InputDevices.Length > 0)
            {
                DsDevice vidDev = Video_InputDevices[0];
                SetupProperties(vidDev, brightness, contrast, backlightcompensation, sharpness, gamma);
            }

        }

        private static void SetupProperties(DsDevice dev, int brightness, int contrast, int backlightcompensation, int sharpness, int gamma)
        {

            // Setup brightness, etc.
            Guid ibasefilter = new Guid("56a86895-0ad4-11ce-b03a-0020af0ba770");
            Object ds_filterobj;
            // BindToObject makes the moniker create the device's filter object for the interface
            // id above; the cast then throws InvalidCastException if that object does not expose
            // IAMVideoProcAmp.
            dev.Mon.BindToObject(null, null, ref ibasefilter, out ds_filterobj);
            DirectShowLib.IAMVideoProcAmp videoProcAmp = (DirectShowLib.IAMVideoProcAmp)ds_filterobj;

            // Obtain Min/Max Values for the device on selected properties
            int brtMin;
            int brtMax;
            int brtStep;
            int brtDef;
            VideoProcAmpFlags brtFlags;

            int sharpMin;
            int sharpMax;
            int sharpStep;
            int sharpDef;
            VideoProcAmpFlags sharpFlags;

            int ccMin;
            int ccMax;
            int ccStep;
            int ccDef;
            VideoProcAmpFlags ccFlags;

            int conMin;
            int conMax;
            int conStep;
            int conDef;
            VideoProcAmpFlags conFlags;

            int gammaMin;
            int gammaMax;
            int gammaStep;
            int gammaDef;
            VideoProcAmpFlags gammaFlags;

            // Get Brightness Adjustment Range/Flags
            videoProcAmp.GetRange(DirectShowLib.VideoProcAmpProperty.Brightness, out brtMin,
                out brtMax, out brtStep, out brtDef, out brtFlags);

            // Get Sharpness Adjustment Range/Flags
            videoProcAmp.GetRange(DirectShowLib.VideoProcAmpProperty.Sharpness, out sharpMin,
                out sharpMax, out sharpStep, out sharpDef, out sharpFlags);

            // Get BacklightComp Adjustment Range/Flags
            videoProcAmp.GetRange(DirectShowLib.VideoProcAmpProperty.BacklightCompensation, out ccMin,
                out ccMax, out ccStep, out ccDef, out ccFlags);

            // Get Contrast Adjustment Range/Flags
            videoProcAmp.GetRange(DirectShowLib.VideoProcAmpProperty.Contrast, out conMin,
                out conMax, out conStep, out conDef, out conFlags);

            // Get Gamma Adjustment Range/Flags
            videoProcAmp.GetRange(DirectShowLib.VideoProcAmpProperty.Gamma, out gammaMin,
                out gammaMax, out gammaStep, out gammaDef, out gammaFlags);

            // See if the desired values for the current device are within its
            // mix/max range. If so, set them.
            if (brightness >= brtMin &&
                brightness <= brtMax)
                videoProcAmp.Set(VideoProcAmpProperty.Brightness, brightness,
                    VideoProcAmpFlags.Manual);

            // As with brightness, a value outside the device's reported range is skipped silently
            // and the camera keeps its current setting; with a range of 0 to 255, a request of 300
            // sets nothing. Step size is not checked.
            if (sharpness >= sharpMin &&
                sharpness <= sharpMax)
                videoProcAmp.Set(VideoProcAmpProperty.Sharpness, sharpness,
                    VideoProcAmpFlags.Manual);

            if (backlightcompensation >= ccMin &&
                backlightcompensation <= ccMax)
                videoProcAmp.Set(VideoProcAmpProperty.BacklightCompensation, backlightcompensation,
                    VideoProcAmpFlags.Manual);

            if (contrast >= conMin &&
                contrast <= conMax)
                videoProcAmp.Set(VideoProcAmpProperty.Contrast, contrast,
                    VideoProcAmpFlags.Manual);

            // Every accepted value is set with the Manual flag, which puts that property under
            // manual rather than automatic control.
            if (gamma >= gammaMin && gamma <= gammaMax)
                videoProcAmp.Set(VideoProcAmpProperty.Gamma, gamma,
                    VideoProcAmpFlags.Manual);

            // Gives the device 100 ms between setting the values and reading them back.
            System.Threading.Thread.Sleep(100);

            // STATUS CHECK
            int testvalue1;
            int testvalue2;
            int testvalue3;
            int testvalue4;
            int testvalue5;

            VideoProcAmpFlags OUT_PROPERTY_checkBrtDef;
            VideoProcAmpFlags OUT_PROPERTY_checkSharpDef;
            VideoProcAmpFlags OUT_PROPERTY_checkCcDef;
            VideoProcAmpFlags OUT_PROPERTY_checkConDef;
            VideoProcAmpFlags OUT_PROPERTY_checkGammaDef;

            // Reads each property back as the device now reports it; only the console line below
            // uses these values, and none is compared with the requested setting.
            videoProcAmp.Get(DirectShowLib.VideoProcAmpProperty.Brightness, out testvalue1,
                out OUT_PROPERTY_checkBrtDef);

            videoProcAmp.Get(DirectShowLib.VideoProcAmpProperty.Sharpness, out testvalue2,
               out OUT_PROPERTY_checkSharpDef);

            videoProcAmp.Get(DirectShowLib.VideoProcAmpProperty.BacklightCompensation, out testvalue3,
                out OUT_PROPERTY_checkCcDef);

            videoProcAmp.Get(DirectShowLib.VideoProcAmpProperty.Contrast, out testvalue4, out OUT_PROPERTY_checkConDef);

            videoProcAmp.Get(DirectShowLib.VideoProcAmpProperty.Gamma, out testvalue5, out OUT_PROPERTY_checkGammaDef);

            // Writes the value and flags of all five properties to the console in the order
            // brightness, sharpness, backlight compensation, contrast, gamma.
            Console.WriteLine("Brightness: " + testvalue1.ToString() + ", " + OUT_PROPERTY_checkBrtDef.ToString() + ";  "
                + "Sharpness: " + testvalue2.ToString() + ", " + OUT_PROPERTY_checkSharpDef.ToString() + ";  " +
                "BacklightCompensation: " + testvalue3.ToString() + ", " + OUT_PROPERTY_checkCcDef.ToString() + ";  " +
                "Contrast: " + testvalue4.ToString() + ", " + OUT_PROPERTY_checkConDef.ToString() + ";  " +
                "Gamma: " + testvalue5.ToString() + ", " + OUT_PROPERTY_checkGammaDef.ToString()
                , "VALUES, FLAGS (VPA)");
        }
        #endregion
        #endregion
    }
}
