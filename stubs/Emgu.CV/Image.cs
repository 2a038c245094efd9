// STAND-IN (part of stubs/Emgu.CV): Emgu CV 2.4's Image<TColor, TDepth> with the members 001 and 009
// call, each handed on to OpenCvSharp4. As in Emgu, an image has a region of interest: size, pixel
// access, copies, conversions, drawing and the detectors work on that region. Also what 001 calls that
// stock Emgu 2.4 lacks: GetPixelColor(Point) as an instance method (high coordinates clamped) and the
// implicit IntPtr conversion that the CvInvoke calls rely on.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using Emgu.CV.CvEnum;
using Emgu.CV.Structure;
using OpenCvSharp;
using Point = System.Drawing.Point;
using Size = System.Drawing.Size;

namespace Emgu.CV
{
    public interface IImage : IDisposable
    {
        Bitmap Bitmap { get; }
    }

    /// <summary>An object that CvInvoke reaches through an IntPtr handle, as Emgu's native objects are.</summary>
    public abstract class UnmanagedObject : IDisposable
    {
        private static readonly Dictionary<IntPtr, WeakReference> live = new Dictionary<IntPtr, WeakReference>();

        /// <summary>
        /// OpenCV's native library carries its own libjpeg, whose symbols would otherwise be the ones
        /// System.Drawing (libgdiplus) binds to when it first writes or reads a JPEG after OpenCV is
        /// loaded. One JPEG round trip through System.Drawing before any OpenCV call binds them to
        /// the system's libjpeg.
        /// </summary>
        static UnmanagedObject()
        {
            using (var bitmap = new Bitmap(2, 2))
            using (var stream = new System.IO.MemoryStream())
            {
                bitmap.Save(stream, ImageFormat.Jpeg);
                stream.Position = 0;
                using (var read = new Bitmap(stream)) { }
            }
        }
        private static long next;
        private IntPtr ptr;

        /// <summary>
        /// Unlike Emgu, where Ptr is the address of a native image, this handle is a counter value.
        /// It is created on first read and resolved back to the object through the live table, so
        /// only handles of objects still reachable and not disposed can be looked up.
        /// </summary>
        public IntPtr Ptr
        {
            get
            {
                if (ptr == IntPtr.Zero)
                    lock (live) { ptr = new IntPtr(++next); live[ptr] = new WeakReference(this); }
                return ptr;
            }
        }

        public static implicit operator IntPtr(UnmanagedObject o) { return o == null ? IntPtr.Zero : o.Ptr; }

        internal static T From<T>(IntPtr p) where T : class
        {
            WeakReference w;
            lock (live) { if (!live.TryGetValue(p, out w)) throw new ArgumentException("Unknown handle"); }
            T o = w.Target as T;
            if (o == null) throw new ArgumentException("The handle is not a " + typeof(T).Name);
            return o;
        }

        public virtual void Dispose()
        {
            if (ptr != IntPtr.Zero) lock (live) live.Remove(ptr);
            ptr = IntPtr.Zero;
        }
    }

    /// <summary>What CvInvoke needs of any image.</summary>
    internal interface IMatImage
    {
        Mat View { get; }
    }

    public class Image<TColor, TDepth> : UnmanagedObject, IImage, IMatImage, IXmlSerializable
        where TColor : struct, IColor
        where TDepth : new()
    {
        private Mat mat;
        private Rectangle roi = Rectangle.Empty;

        /// <summary>
        /// Every image here is 8-bit with one or three channels, whatever TDepth is, unlike Emgu,
        /// where TDepth chooses the pixel depth.
        /// </summary>
        private static int Channels { get { return default(TColor).Dimension; } }

        public Image() { mat = new Mat(1, 1, MatType.CV_8UC(Channels), Scalar.All(0)); }

        public Image(int width, int height) { mat = new Mat(height, width, MatType.CV_8UC(Channels), Scalar.All(0)); }

        /// <summary>Reads an image file through System.Drawing (OpenCV's own JPEG codec clashes with the system's libjpeg in one process).</summary>
        public Image(string fileName)
        {
            // paths written with '\' (as the callers do) are read with this system's separator
            using (var bitmap = new Bitmap(fileName.Replace('\\', System.IO.Path.DirectorySeparatorChar)))
                mat = FromBgrOrGray(BitmapToBgr(bitmap), typeof(TColor).Name);
        }

        public Image(Bitmap bitmap)
        {
            mat = FromBgrOrGray(BitmapToBgr(bitmap), typeof(TColor).Name);
        }

        internal Image(Mat m) { mat = m; }

        Mat IMatImage.View { get { return View; } }

        /// <summary>The region of interest as a Mat that shares the pixels.</summary>
        internal Mat View { get { return roi.IsEmpty ? mat : new Mat(mat, new Rect(roi.X, roi.Y, roi.Width, roi.Height)); } }

        public Rectangle ROI
        {
            get { return roi.IsEmpty ? new Rectangle(0, 0, mat.Width, mat.Height) : roi; }
            set { roi = value == Rectangle.Empty ? Rectangle.Empty : Rectangle.Intersect(value, new Rectangle(0, 0, mat.Width, mat.Height)); }
        }

        public int Width { get { return ROI.Width; } }
        public int Height { get { return ROI.Height; } }
        public int Cols { get { return Width; } }
        public int Rows { get { return Height; } }
        public Size Size { get { return new Size(Width, Height); } }

        public TColor this[int row, int col]
        {
            get
            {
                var c = new TColor();
                c.MCvScalar = Pixel(View, row, col);
                return c;
            }
            set
            {
                Mat v = View;
                MCvScalar s = value.MCvScalar;
                if (Channels == 1) v.Set(row, col, (byte)Clamp(s.v0));
                else v.Set(row, col, new Vec3b((byte)Clamp(s.v0), (byte)Clamp(s.v1), (byte)Clamp(s.v2)));
            }
        }

        public Image<Gray, TDepth> this[int channel]
        {
            get
            {
                Mat[] planes = Cv2.Split(View);
                return new Image<Gray, TDepth>(planes[channel]);
            }
            set
            {
                Mat v = View;
                Mat[] planes = Cv2.Split(v);
                value.View.CopyTo(planes[channel]);
                Cv2.Merge(planes, v);
            }
        }

        public Bitmap Bitmap { get { return ToBitmap(); } }

        public Bitmap ToBitmap()
        {
            Mat bgr = ToBgr(View, typeof(TColor).Name);
            var bitmap = new Bitmap(bgr.Width, bgr.Height, PixelFormat.Format24bppRgb);
            BitmapData data = bitmap.LockBits(new Rectangle(0, 0, bgr.Width, bgr.Height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb);
            var row = new byte[bgr.Width * 3];
            for (int y = 0; y < bgr.Height; y++)
            {
                Marshal.Copy(bgr.Ptr(y), row, 0, row.Length);
                Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
            }
            bitmap.UnlockBits(data);
            return bitmap;
        }

        public Image<TColor, TDepth> Clone()
        {
            return new Image<TColor, TDepth>(mat.Clone()) { roi = roi };
        }

        public Image<TColor, TDepth> Copy() { return new Image<TColor, TDepth>(View.Clone()); }

        public Image<TColor, TDepth> Copy(Rectangle rect)
        {
            return new Image<TColor, TDepth>(new Mat(View, new Rect(rect.X, rect.Y, rect.Width, rect.Height)).Clone());
        }

        public Image<TOtherColor, TOtherDepth> Convert<TOtherColor, TOtherDepth>()
            where TOtherColor : struct, IColor
            where TOtherDepth : new()
        {
            string from = typeof(TColor).Name, to = typeof(TOtherColor).Name;
            Mat result = new Mat();
            if (from == to) View.CopyTo(result);
            else
            {
                result = FromBgrOrGray(ToBgr(View, from), to);
            }
            return new Image<TOtherColor, TOtherDepth>(result);
        }

        public Image<Gray, TDepth> Canny(TColor thresh, TColor threshLinking)
        {
            Mat edges = new Mat();
            Cv2.Canny(View, edges, thresh.MCvScalar.v0, threshLinking.MCvScalar.v0);
            return new Image<Gray, TDepth>(edges);
        }

        public void _EqualizeHist()
        {
            Mat v = View;
            Mat[] planes = Cv2.Split(v);
            foreach (Mat p in planes) Cv2.EqualizeHist(p, p);
            Cv2.Merge(planes, v);
        }

        public void _GammaCorrect(double gamma)
        {
            Mat lut = new Mat(1, 256, MatType.CV_8UC1);
            for (int i = 0; i < 256; i++) lut.Set(0, i, (byte)Clamp(Math.Pow(i / 255.0, gamma) * 255.0));
            Mat v = View;
            Cv2.LUT(v, lut, v);
        }

        public Image<TColor, TDepth> PyrDown()
        {
            Mat r = new Mat();
            Cv2.PyrDown(View, r);
            return new Image<TColor, TDepth>(r);
        }

        public Image<TColor, TDepth> PyrUp()
        {
            Mat r = new Mat();
            Cv2.PyrUp(View, r);
            return new Image<TColor, TDepth>(r);
        }

        public Image<Gray, TDepth>[] Split()
        {
            return Cv2.Split(View).Select(p => new Image<Gray, TDepth>(p)).ToArray();
        }

        public Image<Gray, byte> InRange(TColor lower, TColor higher)
        {
            Mat r = new Mat();
            Cv2.InRange(View, ToScalar(lower.MCvScalar), ToScalar(higher.MCvScalar), r);
            return new Image<Gray, byte>(r);
        }

        public TColor GetAverage()
        {
            Scalar m = Cv2.Mean(View);
            var c = new TColor();
            c.MCvScalar = new MCvScalar(m.Val0, m.Val1, m.Val2, m.Val3);
            return c;
        }

        /// <summary>The colour at a point of the region; coordinates past the right or bottom edge are clamped.</summary>
        public TColor GetPixelColor(Point location)
        {
            return this[Math.Min(location.Y, Height - 1), Math.Min(location.X, Width - 1)];
        }

        public LineSegment2D[][] HoughLinesBinary(double rhoResolution, double thetaResolution, int threshold, double minLineWidth, double gapBetweenLines)
        {
            return Cv2.Split(View).Select(p => Cv2.HoughLinesP(p, rhoResolution, thetaResolution, threshold, minLineWidth, gapBetweenLines)
                .Select(l => new LineSegment2D(new Point(l.P1.X, l.P1.Y), new Point(l.P2.X, l.P2.Y))).ToArray()).ToArray();
        }

        /// <summary>
        /// Emgu 2.4 (OpenCV 2.4) let each edge point vote about dp times into an accumulator cell, as it
        /// stepped a pixel at a time through cells dp pixels wide; OpenCV 4 steps a cell at a time, so
        /// the same threshold is handed on divided by dp.
        /// </summary>
        public CircleF[][] HoughCircles(TColor cannyThreshold, TColor accumulatorThreshold, double dp, double minDist, int minRadius, int maxRadius)
        {
            return Cv2.Split(View).Select(p => Cv2.HoughCircles(p, HoughModes.Gradient, dp, minDist, cannyThreshold.MCvScalar.v0,
                Math.Max(1, accumulatorThreshold.MCvScalar.v0 / Math.Max(1, dp)), minRadius, maxRadius)
                .Select(c => new CircleF(new PointF(c.Center.X, c.Center.Y), c.Radius)).ToArray()).ToArray();
        }

        /// <summary>The contours of a binary image as a list linked by HNext (null when there are none).</summary>
        public Contour<Point> FindContours(CHAIN_APPROX_METHOD method, RETR_TYPE type, MemStorage stor)
        {
            OpenCvSharp.Point[][] contours;
            HierarchyIndex[] hierarchy;
            // The method argument is ignored and simple chain approximation is always used. Any
            // retrieval type other than external is treated as list, so contours are linked only
            // by HNext and never nested, unlike Emgu, which passes both settings on.
            Cv2.FindContours(View.Clone(), out contours, out hierarchy,
                type == RETR_TYPE.CV_RETR_EXTERNAL ? RetrievalModes.External : RetrievalModes.List, ContourApproximationModes.ApproxSimple);
            Contour<Point> first = null, previous = null;
            foreach (var c in contours)
            {
                var current = new Contour<Point>(c.Select(p => new Point(p.X, p.Y)).ToArray());
                if (first == null) first = current; else previous.HNext = current;
                previous = current;
            }
            return first;
        }

        public void Draw(Rectangle rect, TColor color, int thickness)
        {
            Cv2.Rectangle(View, new Rect(rect.X, rect.Y, rect.Width, rect.Height), ToScalar(color.MCvScalar), thickness);
        }

        public void Draw(CircleF circle, TColor color, int thickness)
        {
            Cv2.Circle(View, new OpenCvSharp.Point((int)Math.Round(circle.Center.X), (int)Math.Round(circle.Center.Y)), (int)Math.Round(circle.Radius), ToScalar(color.MCvScalar), thickness);
        }

        public void Draw(LineSegment2D line, TColor color, int thickness)
        {
            Cv2.Line(View, new OpenCvSharp.Point(line.P1.X, line.P1.Y), new OpenCvSharp.Point(line.P2.X, line.P2.Y), ToScalar(color.MCvScalar), thickness);
        }

        /// <summary>Rotates about the centre by the angle in degrees (positive clockwise), keeping the size when cropped.</summary>
        public Image<TColor, TDepth> Rotate(double angle, TColor background, bool crop)
        {
            Mat v = View;
            var center = new Point2f(v.Width / 2f, v.Height / 2f);
            Mat m = Cv2.GetRotationMatrix2D(center, -angle, 1);
            var size = new OpenCvSharp.Size(v.Width, v.Height);
            if (!crop)
            {
                double a = Math.Abs(angle * Math.PI / 180);
                size = new OpenCvSharp.Size((int)Math.Round(v.Width * Math.Cos(a) + v.Height * Math.Sin(a)), (int)Math.Round(v.Width * Math.Sin(a) + v.Height * Math.Cos(a)));
                m.Set(0, 2, m.At<double>(0, 2) + (size.Width - v.Width) / 2.0);
                m.Set(1, 2, m.At<double>(1, 2) + (size.Height - v.Height) / 2.0);
            }
            Mat r = new Mat();
            Cv2.WarpAffine(v, r, m, size, InterpolationFlags.Linear, BorderTypes.Constant, ToScalar(background.MCvScalar));
            return new Image<TColor, TDepth>(r);
        }

        public override void Dispose()
        {
            base.Dispose();
            if (mat != null) mat.Dispose();
        }

        // ---------- XML serialisation (the pixels as base64 PNG) ----------

        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            byte[] png = System.Convert.FromBase64String(reader.ReadElementContentAsString());
            Mat read = Cv2.ImDecode(png, Channels == 1 ? ImreadModes.Grayscale : ImreadModes.Color);
            mat = FromBgrOrGray(read, typeof(TColor).Name);
            roi = Rectangle.Empty;
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteString(System.Convert.ToBase64String((Channels == 1 ? View : ToBgr(View, typeof(TColor).Name)).ToBytes(".png")));
        }

        // ---------- helpers ----------

        private static MCvScalar Pixel(Mat m, int row, int col)
        {
            if (m.Channels() == 1) return new MCvScalar(m.At<byte>(row, col));
            Vec3b v = m.At<Vec3b>(row, col);
            return new MCvScalar(v.Item0, v.Item1, v.Item2);
        }

        private static double Clamp(double v) { return Math.Max(0, Math.Min(255, Math.Round(v))); }

        private static Scalar ToScalar(MCvScalar s) { return new Scalar(s.v0, s.v1, s.v2, s.v3); }

        /// <summary>The pixels of a Mat of the named colour space as BGR.</summary>
        private static Mat ToBgr(Mat source, string colour)
        {
            if (colour == "Bgr") return source.Clone();
            Mat bgr = new Mat();
            Cv2.CvtColor(source, bgr, colour == "Gray" ? ColorConversionCodes.GRAY2BGR : colour == "Hls" ? ColorConversionCodes.HLS2BGR : ColorConversionCodes.HSV2BGR);
            return bgr;
        }

        /// <summary>A BGR (or gray) Mat converted to the named colour space.</summary>
        private static Mat FromBgrOrGray(Mat source, string colour)
        {
            Mat bgr = source;
            if (source.Channels() == 1 && colour != "Gray")
            {
                bgr = new Mat();
                Cv2.CvtColor(source, bgr, ColorConversionCodes.GRAY2BGR);
            }
            Mat r = new Mat();
            switch (colour)
            {
                case "Gray":
                    if (bgr.Channels() == 1) bgr.CopyTo(r); else Cv2.CvtColor(bgr, r, ColorConversionCodes.BGR2GRAY);
                    return r;
                case "Hls": Cv2.CvtColor(bgr, r, ColorConversionCodes.BGR2HLS); return r;
                case "Hsv": Cv2.CvtColor(bgr, r, ColorConversionCodes.BGR2HSV); return r;
                default: return bgr;
            }
        }

        private static Mat BitmapToBgr(Bitmap bitmap)
        {
            using (var copy = new Bitmap(bitmap.Width, bitmap.Height, PixelFormat.Format24bppRgb))
            {
                using (Graphics g = Graphics.FromImage(copy)) g.DrawImage(bitmap, 0, 0, bitmap.Width, bitmap.Height);
                var m = new Mat(copy.Height, copy.Width, MatType.CV_8UC3);
                BitmapData data = copy.LockBits(new Rectangle(0, 0, copy.Width, copy.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
                var row = new byte[copy.Width * 3];
                for (int y = 0; y < copy.Height; y++)
                {
                    Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
                    Marshal.Copy(row, 0, m.Ptr(y), row.Length);
                }
                copy.UnlockBits(data);
                return m;
            }
        }
    }
}
