// STAND-IN (part of stubs/Emgu.CV): Emgu CV 2.4's Capture, MemStorage, Contour, CvInvoke and ImageBox
// as 001 and 009 call them, handed on to OpenCvSharp4. Capture is the camera's plain stand-in: it
// returns the image files of the folder that the setting MILEVIA_CAMERA_FOLDER (environment variable)
// names, in name order, looping; with no folder or no image it returns null, as a camera without a
// frame does.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using Emgu.CV.CvEnum;
using Emgu.CV.Structure;
using OpenCvSharp;
using Point = System.Drawing.Point;
using Size = System.Drawing.Size;

namespace Emgu.CV
{
    public class Capture : UnmanagedObject
    {
        public const string FolderSetting = "MILEVIA_CAMERA_FOLDER";
        private static readonly string[] Extensions = { ".bmp", ".png", ".jpg", ".jpeg", ".tif", ".tiff" };
        private static int next;

        public Image<Bgr, byte> QueryFrame()
        {
            string folder = Environment.GetEnvironmentVariable(FolderSetting);
            if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder)) return null;
            string[] files = Directory.GetFiles(folder).Where(f => Extensions.Contains(Path.GetExtension(f).ToLowerInvariant()))
                .OrderBy(f => f, StringComparer.Ordinal).ToArray();
            if (files.Length == 0) return null;
            return new Image<Bgr, byte>(files[System.Threading.Interlocked.Increment(ref next) % files.Length]);
        }
    }

    public class MemStorage : UnmanagedObject
    {
    }

    /// <summary>A contour; contours found together are linked by HNext.</summary>
    public class Contour<T> : UnmanagedObject
    {
        internal readonly Point[] Points;

        internal Contour(Point[] points) { Points = points; }

        public Contour<T> HNext { get; internal set; }

        public Contour<T> ApproxPoly(double accuracy, MemStorage storage)
        {
            var approx = Cv2.ApproxPolyDP(Points.Select(p => new OpenCvSharp.Point(p.X, p.Y)), accuracy, true);
            return new Contour<T>(approx.Select(p => new Point(p.X, p.Y)).ToArray());
        }

        internal OpenCvSharp.Point[] CvPoints { get { return Points.Select(p => new OpenCvSharp.Point(p.X, p.Y)).ToArray(); } }

        public double Perimeter { get { return Cv2.ArcLength(CvPoints, true); } }
        public double Area { get { return Math.Abs(Cv2.ContourArea(CvPoints)); } }

        public Rectangle BoundingRectangle
        {
            get
            {
                Rect r = Cv2.BoundingRect(CvPoints);
                return new Rectangle(r.X, r.Y, r.Width, r.Height);
            }
        }
    }

    /// <summary>The OpenCV C functions 001 calls, on the IntPtr handles of images, storages and contours.</summary>
    public static class CvInvoke
    {
        private static Mat View(IntPtr p) { return UnmanagedObject.From<IMatImage>(p).View; }

        public static void cvSplit(IntPtr src, IntPtr dst0, IntPtr dst1, IntPtr dst2, IntPtr dst3)
        {
            Mat[] planes = Cv2.Split(View(src));
            IntPtr[] targets = { dst0, dst1, dst2, dst3 };
            for (int i = 0; i < planes.Length && i < 4; i++)
                if (targets[i] != IntPtr.Zero) planes[i].CopyTo(View(targets[i]));
        }

        public static void cvMerge(IntPtr src0, IntPtr src1, IntPtr src2, IntPtr src3, IntPtr dst)
        {
            Mat[] planes = new[] { src0, src1, src2, src3 }.Where(p => p != IntPtr.Zero).Select(View).ToArray();
            Cv2.Merge(planes, View(dst));
        }

        public static Size cvGetSize(IntPtr arr)
        {
            Mat m = View(arr);
            return new Size(m.Width, m.Height);
        }

        public static double cvGetReal2D(IntPtr arr, int idx0, int idx1) { return View(arr).At<byte>(idx0, idx1); }

        public static void cvSetReal2D(IntPtr arr, int idx0, int idx1, double value)
        {
            View(arr).Set(idx0, idx1, (byte)Math.Max(0, Math.Min(255, Math.Round(value))));
        }

        public static double cvMatchShapes(IntPtr object1, IntPtr object2, CONTOURS_MATCH_TYPE method, double parameter)
        {
            var a = UnmanagedObject.From<Contour<Point>>(object1);
            var b = UnmanagedObject.From<Contour<Point>>(object2);
            return Cv2.MatchShapes(a.CvPoints, b.CvPoints, (ShapeMatchModes)(int)method, parameter);
        }

        public static void cvClearMemStorage(IntPtr storage) { }
    }
}

namespace Emgu.CV.UI
{
    /// <summary>A picture box that shows an Emgu image.</summary>
    public class ImageBox : System.Windows.Forms.PictureBox
    {
        private IImage image;

        public new IImage Image
        {
            get { return image; }
            set
            {
                image = value;
                base.Image = value == null ? null : value.Bitmap;
            }
        }
    }
}
