/*
 * Exercises each deck detector on synthetic frames. The tests draw filled shapes on plain images
 * and hand them over with VisionSupport.UseFrames. They then run SunkenDeck, Plate384Height,
 * TipDetection, Notch or RecFour, each set up with a fresh ValueClass. Each test checks the
 * returned result and that the detector kept its diagnostic images.
 */
using System.Drawing;
using System.Linq;
using DeckConfirmation;
using Emgu.CV;
using Emgu.CV.Structure;
using Xunit;

namespace CsTests
{
    /// <summary>The deck checks on frames drawn as the camera would see the deck.</summary>
    [Trait("Category", "Vision")]
    public class DetectorTests
    {
        private static readonly Bgr Deck = new Bgr(190, 190, 190);
        private static readonly Bgr Hole = new Bgr(50, 50, 50);

        /// <summary>Rows x columns of filled circles of a diameter, from a first centre, at a pitch.</summary>
        private static void Circles(Image<Bgr, byte> frame, Point first, int rows, int cols, int pitch, int diameter, Bgr colour)
        {
            // Row r, column c is centred at first + (c × pitch, r × pitch) with radius diameter /
            // 2, and thickness -1 fills it. For example, with first (40,290), pitch 60 and 2 × 3
            // circles, the centres are x 40, 100 and 160 on y 290 and 350.
            for (int r = 0; r < rows; r++)
                for (int c = 0; c < cols; c++)
                    frame.Draw(new CircleF(new PointF(first.X + c * pitch, first.Y + r * pitch), diameter / 2f), colour, -1);
        }

        [Fact]
        public void SunkenDeckDepthPerQuadrant()
        {
            Image<Bgr, byte> frame = VisionSupport.Plain(Deck);
            Circles(frame, new Point(40, 290), 2, 3, 60, 28, Hole);     // lower left: large holes, depth 3
            Circles(frame, new Point(350, 20), 5, 6, 45, 20, Hole);     // upper right: many small holes, depth 2
            Circles(frame, new Point(360, 290), 2, 3, 60, 20, Hole);    // lower right: few small holes, depth 3
            VisionSupport.UseFrames(frame);
            var sunken = new SunkenDeck();
            sunken.init(new ValueClass());
            int[] depths = sunken.Run(true, 99, null);
            // Depths come in the order upper left, lower left, upper right, lower right. Nothing
            // is drawn in the upper left, hence 0, and the other three match the depths noted
            // where they are drawn.
            Assert.Equal(new[] { 0, 3, 2, 3 }, depths);
            Assert.NotNull(sunken.GetDiagnose().userImage[2]);
        }

        [Theory]
        [InlineData(400, 1)]
        [InlineData(428, 2)]
        [InlineData(445, 3)]
        public void StackHeightOf384PlatesFromTheEdgeDistance(int edgeDistance, int expected)
        {
            Image<Bgr, byte> frame = VisionSupport.Plain(Deck);
            // The dark band starts at x 105 and is edgeDistance wide, so the measured distance
            // should equal its width within the ±2 px the assertion allows.
            frame.Draw(new Rectangle(105, 90, edgeDistance, 250), Hole, -1);
            string folder = VisionSupport.UseFrames(frame);
            var height = new Plate384Height();
            height.Init(new ValueClass());
            Assert.Equal(expected, height.Run(true, 99, null));
            Assert.InRange(height.getDiagnose().distance, edgeDistance - 2, edgeDistance + 2);

            // replaying saved frames from the camera folder, which lacks the saved height frame, measures nothing
            height.Init(new ValueClass { DiagnosticInputFromFiles = true, DiagnosticFileFolder = folder + System.IO.Path.DirectorySeparatorChar });
            Assert.Equal(0, height.Run(true, 99, null));
        }
    
        [Fact]
        public void TipBoxFullOrNot()
        {
            var tips = new TipDetection();
            tips.Init(new ValueClass());
            Image<Bgr, byte> full = VisionSupport.Plain(new Bgr(60, 60, 60));
            full.Draw(new Rectangle(0, 420, 640, 60), new Bgr(255, 255, 255), -1);
            // An 8 × 12 grid of 32 px tips at a 36 px pitch, with centres from x 150 to 546 and y
            // 80 to 332, sits above the white strip that starts at y 420.
            Circles(full, new Point(150, 80), 8, 12, 36, 32, new Bgr(220, 150, 100));
            VisionSupport.UseFrames(full);
            Assert.Equal(0, tips.Run(true, 99, null));
            Assert.NotNull(tips.GetDiagnose().rgbImage);

            Image<Bgr, byte> missing = full.Copy();
            // (294,188) lies exactly on grid row 3, column 4, counted from 0: (294 − 150) / 36 = 4
            // and (188 − 80) / 36 = 3. So one tip is painted over in another colour, while the
            // copy leaves the full frame unchanged.
            Circles(missing, new Point(294, 188), 1, 1, 36, 32, new Bgr(30, 30, 220));
            VisionSupport.UseFrames(missing);
            Assert.Equal(2, tips.Run(true, 99, null));
        }

        /// <summary>A 96 plate in the small crop (from 100,70): wells of 21 px at a 32 px pitch, the upper-left corner cut or not.</summary>
        private static Image<Bgr, byte> Plate96(bool cutCorner)
        {
            var bitmap = new Bitmap(640, 480);
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                g.Clear(Color.FromArgb(110, 110, 110));
                // The cut corner replaces (105,75) with a 39 px diagonal from (105,114) to
                // (144,75); the rest of the outline is the same.
                Point[] plate = cutCorner
                    ? new[] { new Point(105, 114), new Point(144, 75), new Point(580, 75), new Point(580, 370), new Point(105, 370) }
                    : new[] { new Point(105, 75), new Point(580, 75), new Point(580, 370), new Point(105, 370) };
                g.FillPolygon(new SolidBrush(Color.FromArgb(220, 220, 220)), plate);
                // Each well square starts at x 150 + 32c and y 110 + 32r and is 21 px wide,
                // centred about 60 and 50 px into the crop. The last one, row 7 column 11, ends at
                // (523,355), inside the plate.
                for (int r = 0; r < 8; r++)
                    for (int c = 0; c < 12; c++)
                        g.FillRectangle(new SolidBrush(Color.FromArgb(40, 40, 40)), 100 + 60 + c * 32 - 10, 70 + 50 + r * 32 - 10, 21, 21);
            }
            return new Image<Bgr, byte>(bitmap);
        }

        [Fact]
        public void NotchCornerOfA96Plate()
        {
            var notch = new Notch();
            notch.Init(new ValueClass());
            VisionSupport.UseFrames(Plate96(true));
            Assert.Equal(0, notch.Run(true, StaticClass.PLATE_96, 0, 99, null, 1));
            Assert.NotNull(notch.getDiagnose().userImage[0]);
            VisionSupport.UseFrames(Plate96(false));
            Assert.Equal(-1, notch.Run(true, StaticClass.PLATE_96, 0, 99, null, 1));
            VisionSupport.UseFrames(VisionSupport.Plain(new Bgr(110, 110, 110)));   // no plate, no wells
            Assert.Equal(-1, notch.Run(true, StaticClass.PLATE_96, 0, 99, null, 1));
        }
    
        [Fact]
        public void RecognisesTheConsumableOfEachQuadrant()
        {
            var plate = new Bgr(200, 130, 110);
            var well = new Bgr(90, 60, 50);
            Image<Bgr, byte> frame = VisionSupport.Plain(new Bgr(80, 80, 80));
            frame.Draw(new Rectangle(0, 0, 330, 250), plate, -1);                      // upper left: 96 plate
            Circles(frame, new Point(30, 30), 6, 9, 32, 19, well);
            frame.Draw(new Rectangle(0, 230, 330, 250), plate, -1);                    // lower left: 384 plate
            Circles(frame, new Point(25, 265), 10, 14, 20, 13, well);
            frame.Draw(new Rectangle(310, 230, 330, 250), plate, -1);                  // lower right: tip box
            Circles(frame, new Point(350, 270), 6, 8, 36, 30, well);
            VisionSupport.UseFrames(frame);                                            // upper right: empty deck

            var rec = new RecFour();
            rec.Init(new ValueClass());
            string clear = StaticClass.EXPECTED_COLOR_CLEAR;
            // Read in the result's slot order, the upper right expects PLATE_96 on an empty deck
            // and yet NO_CONSUMABLE comes back, so the result follows the frame rather than
            // echoing the expectation.
            rec.SetExpectedData(StaticClass.PLATE_96, StaticClass.PLATE_384, StaticClass.PLATE_96, StaticClass.TIPBOX, clear, clear, clear, clear);
            var details = new RecFourDeckDetails(Enumerable.Repeat("PlateLocator", 4).ToArray(), new[] { 1, 1, 1, 1 }, new bool[4]);
            double[] found = rec.Run(true, 99, null, details);
            // slots by StaticClass.LeftTopOrigin: image upper left, lower left, upper right, lower right
            Assert.Equal(new[] { StaticClass.PLATE_96_1, StaticClass.PLATE_384, StaticClass.NO_CONSUMABLE, StaticClass.TIPBOX }, found);
            Assert.NotNull(rec.getDiagnose().userImage[(int)StaticClass.LeftTopOrigin.quad4]);

            // The same RecFour and details are reused, so SetExpectedData can be called again
            // between runs. This frame holds a bright rectangle with no wells, and only the upper
            // left slot is checked.
            frame = VisionSupport.Plain(new Bgr(80, 80, 80));
            frame.Draw(new Rectangle(40, 30, 240, 180), new Bgr(230, 230, 230), -1);   // upper left: single-well reservoir
            VisionSupport.UseFrames(frame);
            rec.SetExpectedData(StaticClass.RESERVOIR_1, StaticClass.PLATE_96, StaticClass.PLATE_96, StaticClass.PLATE_96, clear, clear, clear, clear);
            Assert.Equal(StaticClass.RESERVOIR_1, rec.Run(true, 99, null, details)[(int)StaticClass.LeftTopOrigin.quad1]);
        }
    }
}
