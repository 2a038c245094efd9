/*
 * Drives the vision code from xUnit and checks its results. Frame images are written to a
 * temporary folder that capture reads, and averaged lighting colours are checked against values
 * worked out from those frames. A vision result is written to VisionData and read back over
 * SqlClient. Each result window is shown and must hold images. The capture folder variable and the
 * SQLDBConn setting are process-wide, so tests that depend on them set them first.
 */
using System;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using DeckConfirmation;
using Emgu.CV;
using Emgu.CV.Structure;
using Xunit;

namespace CsTests
{
    /// <summary>Frames through the camera stand-in, logging, windows and helpers (001).</summary>
    [Trait("Category", "Vision")]
    public class VisionTests
    {
        [Fact]
        public void AcquireFrameAveragesFiveFramesAndSkipsDarkOnes()
        {
            // One black and two bright frames; the asserts expect blue between 40 and 60 and red
            // between 200 and 220, so the black frame must not drag the average down.
            VisionSupport.UseFrames(VisionSupport.Plain(new Bgr(0, 0, 0)), VisionSupport.Plain(new Bgr(40, 90, 200)), VisionSupport.Plain(new Bgr(60, 110, 220)));
            Capture camera = null;
            StaticClass.SetupCameraProperties(99, 4, 0, 99, 2);
            // camera starts null and is passed by ref; the call is expected to create it, and the
            // second call reuses it.
            Image<Bgr, byte> frame = StaticClass.AcquireFrame(99, ref camera);
            Assert.NotNull(camera);
            Assert.Equal((640, 480), (frame.Width, frame.Height));
            Bgr pixel = frame[240, 320];
            Assert.InRange(pixel.Blue, 40, 60);
            Assert.InRange(pixel.Red, 200, 220);
            Assert.True(pixel.Blue > 40 && pixel.Blue < 60, "five bright frames (dark ones skipped) averaged: " + pixel);

            // Only a near-black frame is left, so no usable frame exists; Assert.Throws matches
            // the exact type, so a subclass of Exception would fail the test.
            VisionSupport.UseFrames(VisionSupport.Plain(new Bgr(5, 5, 5)));
            Assert.Throws<Exception>(() => StaticClass.AcquireFrame(99, ref camera));
        }

        [Fact]
        public void LightingEvaluationGivesColourAndQuadrantValues()
        {
            Image<Bgr, byte> frame = VisionSupport.Plain(new Bgr(60, 120, 180));
            // Fills the lower-right quarter with 200. Each channel's mean is three quarters base
            // plus a quarter of 200: blue 45+50=95, green 90+50=140, red 135+50=185, the expected
            // string in blue, green, red order.
            frame.Draw(new Rectangle(320, 240, 320, 240), new Bgr(200, 200, 200), -1);
            VisionSupport.UseFrames(frame);
            var lighting = new LightingEvaluation();
            lighting.Init(new ValueClass());
            string colour = "", quadrants = "";
            lighting.ProcessLightingEvaluation(99, null, ref colour, ref quadrants);
            Assert.Equal("95,140,185", colour);
            // Spaces are removed so the check does not depend on how the quadrant text is spaced.
            Assert.Contains("UL:60,120,180", quadrants.Replace(" ", ""));
            Assert.Contains("LR:200,200,200", quadrants.Replace(" ", ""));
        }

        [Fact]
        public void VisionResultIsStoredInVisionData()
        {
            // The vision database code is pointed at the NGS catalog through this setting before
            // the object is created.
            DeckConfirmation.Properties.Settings.Default.SQLDBConn = VisionSupport.ConnectionString("NGS");
            Image<Bgr, byte> picture = VisionSupport.Plain(new Bgr(10, 20, 30), 64, 48);
            var rr = new RecResult { ulActual = "Plate96", ulExpected = "Plate96" };
            var feature = new CVisionFeature("Rec", "B3", "1|0|0|0", rr, true, null, picture);
            var db = new CVisionConnectDB();
            db.UpdateVisionDataTable("ignored", feature, "");
            string err = "";
            Assert.True(db.CloseSQLDBConn(ref err));
            using (var cn = new SqlConnection(VisionSupport.ConnectionString("NGS")))
            {
                cn.Open();
                var cmd = new SqlCommand("SELECT Feature, ExpectedValue, Error, Image0 FROM VisionData WHERE DeckLocation = @loc", cn);
                cmd.Parameters.AddWithValue("@loc", "B3");
                using (SqlDataReader r = cmd.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal(("Rec", "1|0|0|0", 1), (r.GetString(0), r.GetString(1), r.GetInt32(2)));
                    // Image0 holds the picture as XmlSerializer text; deserialising must give back
                    // the 64 by 48 picture with red 30.
                    var stored = (Image<Bgr, byte>)new XmlSerializer(typeof(Image<Bgr, byte>)).Deserialize(new StringReader(r.GetString(3)));
                    Assert.Equal((64, 48, 30.0), (stored.Width, stored.Height, stored[5, 5].Red));
                }
            }
            // a catalog without VisionData: the insert fails and the caller is told
            DeckConfirmation.Properties.Settings.Default.SQLDBConn = VisionSupport.ConnectionString("Consumables");
            // Assert.Throws needs exactly InvalidOperationException here.
            Assert.Throws<InvalidOperationException>(() => new CVisionConnectDB().UpdateVisionDataTable("ignored", feature, ""));
        }

        [Fact]
        public void ResultWindowsShowTheirImagesAndOkToProceedAnswers()
        {
            Image<Bgr, byte> picture = VisionSupport.Plain(new Bgr(0, 0, 255), 64, 48);
            var notch = new NotchDiagnose();
            var sunken = new SunkenDeckDiagnose();
            var rec = new RecDiagnose();
            // Chained assignment gives all three diagnose objects the same copy in each slot, with
            // one fresh copy per index 0 to 3.
            for (int i = 0; i < 4; i++) notch.userImage[i] = sunken.userImage[i] = rec.userImage[i] = picture.Copy();
            // The ref overload of CVisionFeature takes object variables, so the picture is held in
            // object locals.
            object none = null, image = picture, img1 = picture, img2 = picture, img3 = picture;
            var vf96 = new CVisionFeature("Notch", "A1", "3", null, false, ref none, ref image, ref img1, ref img2, ref img3);
            var vf = new CVisionFeature("Tip", "A2", "0,2", null, true, null, picture);
            var rr = new RecResult { errors = new bool[5], ulExpected = "Plate96" };
            var forms = new Form[]
            {
                Show(new NotchForm(), f => f.ShowNotchVF(vf)),
                Show(new Notch96Form(), f => f.ShowNotchVF(vf96)),
                Show(new HeightForm(), f => f.ShowHeightVF(new CVisionFeature("Height", "A3", "2,1", null, true, null, picture))),
                Show(new Form1(), f => f.ShowRec(rec, rr, new[] { "a", "b", "c", "d" })),
                Show(new TipsForm(), f => f.ShowTipVF(vf, true)),
                Show(new SunkenDeckForm(), f => f.ShowSunkenDeck(sunken, new[] { 0, 2, 3, 0 })),
                Show(new DisplayAcquiredFrameForm(picture.ToBitmap(), "frame"), f => { }),
            };
            foreach (Form f in forms)
            {
                // Every shown form needs at least one ImageBox, and each box must have an image
                // set by its fill call.
                var boxes = f.Controls.OfType<Emgu.CV.UI.ImageBox>().ToList();
                Assert.NotEmpty(boxes);
                Assert.All(boxes, b => Assert.NotNull(b.Image));
                f.Close();
            }
            Assert.True(Answer(true));
            Assert.False(Answer(false));
        }

        private static T Show<T>(T form, Action<T> fill) where T : Form
        {
            // fill runs before Show; Show is modeless and returns at once, so the caller closes
            // the forms itself.
            fill(form);
            form.Show();
            return form;
        }

        private static bool Answer(bool yes)
        {
            using (var form = new OKToProceedForm())
            using (var timer = new Timer { Interval = 100 })
            {
                // ShowDialog runs a modal loop on this thread and the Windows Forms timer ticks
                // inside it; stopping first allows only one click, and the test relies on that
                // click ending the dialog.
                timer.Tick += (s, e) => { timer.Stop(); (yes ? form.btnYes : form.btnNo).PerformClick(); };
                timer.Start();
                form.ShowDialog();
                // Read after the dialog has closed, so it reflects the button that was clicked.
                return form.OKToProceed;
            }
        }

        [Fact]
        public void HelpersMapLocationsWellsAndImages()
        {
            short seq = 7;
            // Sequence number 7 is expected to map to B3, and 13 to throw Exception.
            Assert.Equal("B3", Utils.ConvertSequenceNumToDeckLocation(ref seq));
            seq = 13;
            Assert.Throws<Exception>(() => Utils.ConvertSequenceNumToDeckLocation(ref seq));
            var util = new VisionUtilMod();
            int row = -1, col = -1;
            // C11 is expected to give row 3 and column 11, so the letter counts from A as 1.
            util.GetRowColBasedOnWellID("C11", ref row, ref col);
            Assert.Equal((3, 11), (row, col));
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".png");
            VisionSupport.Plain(new Bgr(1, 2, 3), 8, 6).ToBitmap().Save(file, System.Drawing.Imaging.ImageFormat.Png);
            byte[] bytes = null;
            // Round trip: the PNG file becomes bytes, then ByteToImage rebuilds an image whose
            // size must still be 8 by 6.
            util.ImageConversion(file, ref bytes);
            System.Drawing.Image back = null;
            util.ByteToImage(ref back, bytes);
            Assert.Equal(new Size(8, 6), back.Size);
        }
    }
}
