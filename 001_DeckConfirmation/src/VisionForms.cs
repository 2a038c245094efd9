/*
 * Builds and fills the Windows Forms dialogs that show the result of a vision check.
 * VisionResultForm lays itself out from the picture count its subclass passes in. Each subclass
 * then has a Show method that the caller invokes after construction. That method hands each stored
 * picture to ShowPicture, which turns it a half turn and sets its caption, and then writes a
 * summary into Label1. The OK button only closes the form.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.UI;

namespace DeckConfirmation
{
    /// <summary>
    /// The result windows of the vision checks, in the style of NotchForm: pictures of the check
    /// (turned a half turn to show them as the operator sees the deck), the values, and OK.
    /// </summary>
    public class VisionResultForm : Form
    {
        internal Label Label1;
        internal Button Button1;
        internal ImageBox[] ImageBoxes;
        internal Label[] ImageLabels;
        private IContainer components = null;

        protected VisionResultForm(string name, string text, int pictures)
        {
            InitializeComponent(name, text, pictures);
        }

        private void Button1_Click(System.Object sender, System.EventArgs e)
        {
            Close();
        }

        /// <summary>Shows an Emgu image or a bitmap (a stored result may hold either), turned a half turn.</summary>
        protected void ShowPicture(int index, object picture, string caption)
        {
            var img = picture as Image<Bgr, byte>;
            if (img == null && picture is Bitmap) img = new Image<Bgr, byte>((Bitmap)picture);
            // A picture that is neither an Emgu image nor a Bitmap (null included) leaves the box
            // empty, but the caption is still written.
            if (img != null) ImageBoxes[index].Image = img.Rotate(180, new Bgr(155, 0, 0), true);
            ImageLabels[index].Text = caption;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Layout follows the picture count: one picture gets a single 631x403 box, and any other
        /// count gets a two-column grid of 320x240 boxes. For 4 pictures: columns 2, rows 2.
        /// Picture i = 3 sits at x = 12 + 1*330 = 342 and y = 11 + 1*270 = 281. Label1 starts at
        /// bottom = 11 + 2*270 = 551. OK is at x = 12 + 660 - 85 = 587, and the client area is 674
        /// wide. An odd count leaves the last row with one box.
        /// </summary>
        private void InitializeComponent(string name, string text, int pictures)
        {
            int columns = pictures == 1 ? 1 : 2, rows = (pictures + 1) / 2;
            int boxWidth = pictures == 1 ? 631 : 320, boxHeight = pictures == 1 ? 403 : 240;
            Label1 = new Label();
            Button1 = new Button();
            ImageBoxes = new ImageBox[pictures];
            ImageLabels = new Label[pictures];
            SuspendLayout();
            for (int i = 0; i < pictures; i++)
            {
                int x = 12 + (i % columns) * (boxWidth + 10), y = 11 + (i / columns) * (boxHeight + 30);
                ImageBoxes[i] = new ImageBox();
                ((ISupportInitialize)ImageBoxes[i]).BeginInit();
                ImageBoxes[i].Location = new Point(x, y);
                ImageBoxes[i].Name = "ImageBox" + (i + 1);
                ImageBoxes[i].Size = new Size(boxWidth, boxHeight);
                ImageBoxes[i].SizeMode = PictureBoxSizeMode.Zoom;
                ImageBoxes[i].TabStop = false;
                ImageLabels[i] = new Label();
                ImageLabels[i].AutoSize = true;
                ImageLabels[i].BackColor = Color.White;
                ImageLabels[i].Location = new Point(x, y + boxHeight + 4);
                ImageLabels[i].Name = "ImageLabel" + (i + 1);
                Controls.Add(ImageBoxes[i]);
                Controls.Add(ImageLabels[i]);
            }
            int bottom = 11 + rows * (boxHeight + 30);
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.BackColor = Color.White;
            Label1.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            Label1.Location = new Point(12, bottom);
            Label1.Name = "Label1";
            Label1.Text = "Label1";
            // 
            // Button1
            // 
            Button1.BackColor = Color.FromArgb(0, 192, 0);
            Button1.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
            Button1.Location = new Point(12 + columns * (boxWidth + 10) - 85, bottom + 6);
            Button1.Name = "Button1";
            Button1.Size = new Size(75, 23);
            Button1.Text = "OK";
            Button1.UseVisualStyleBackColor = false;
            Button1.Click += new EventHandler(Button1_Click);
            // 
            // form
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            BackgroundImage = Properties.Resources._3446_digital_art_3d_dna_wallpaper1;
            ClientSize = new Size(24 + columns * (boxWidth + 10) - 10, bottom + 40);
            Controls.Add(Label1);
            Controls.Add(Button1);
            FormBorderStyle = FormBorderStyle.Fixed3D;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = name;
            StartPosition = FormStartPosition.CenterScreen;
            Text = text;
            foreach (ImageBox box in ImageBoxes) ((ISupportInitialize)box).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }

    /// <summary>Notch check of a 96 plate: the four corners the check looked at, in the order StoreNotch hands them (the crop's lower-right, upper-right, lower-left, upper-left quadrant), captioned as the operator sees the deck.</summary>
    public class Notch96Form : VisionResultForm
    {
        public Notch96Form() : base("Notch96Form", "Notch Issue", 4) { }

        public void ShowNotchVF(CVisionFeature vfd)
        {
            ShowPicture(0, vfd.Image0, "Upper left");
            ShowPicture(1, vfd.Image1, "Lower left");
            ShowPicture(2, vfd.Image2, "Upper right");
            ShowPicture(3, vfd.Image3, "Lower right");
            Label1.Text = vfd.ExpectedOrActualValues;
        }
    }

    /// <summary>Stack height of 384 plates: expected and measured count.</summary>
    public class HeightForm : VisionResultForm
    {
        public HeightForm() : base("HeightForm", "Height Issue", 1) { }

        public void ShowHeightVF(CVisionFeature vfd)
        {
            string[] values = vfd.ExpectedOrActualValues.Split(',');
            ShowPicture(0, vfd.Image0, "");
            // A value of "4,3" shows "Expected 4, found 3"; any other number of comma fields is
            // shown unchanged.
            Label1.Text = values.Length == 2 ? "Expected " + values[0] + ", found " + values[1] : vfd.ExpectedOrActualValues;
        }
    }

    /// <summary>Recognition of the four quadrants: expected and found consumable of each.</summary>
    public class Form1 : VisionResultForm
    {
        public Form1() : base("Form1", "Recognition Issue", 4) { }

        /// <param name="values">The four "|"-separated fields stored with the result.</param>
        public void ShowRec(RecDiagnose recDiagnose, RecResult rr, string[] values)
        {
            // Both arrays run lower-right, upper-right, lower-left, upper-left, so entry i matches
            // picture i. The flag is read from errors[3 - i]: i = 0 (lower-right) reads errors[3],
            // and i = 3 (upper-left) reads errors[0]. rr.errors and recDiagnose.userImage each
            // need at least four entries.
            string[] expected = { rr.lrExpected, rr.urExpected, rr.llExpected, rr.ulExpected };
            string[] actual = { rr.lrActual, rr.urActual, rr.llActual, rr.ulActual };
            for (int i = 0; i < 4; i++)
                ShowPicture(i, recDiagnose.userImage[i], (rr.errors[3 - i] ? "ERROR  " : "") + "expected: " + expected[i] + ", found: " + actual[i]);
            Label1.Text = string.Join(" | ", values);
        }
    }

    /// <summary>Tip box check: full or not.</summary>
    public class TipsForm : VisionResultForm
    {
        public TipsForm() : base("TipsForm", "Tip Issue", 1) { }

        public void ShowTipVF(CVisionFeature vfd, bool error)
        {
            ShowPicture(0, vfd.Image0, error ? "Tip box not as expected" : "Tip box as expected");
            Label1.Text = vfd.ExpectedOrActualValues;
        }
    }

    /// <summary>Sunken deck positions: the depth found in each quadrant.</summary>
    public class SunkenDeckForm : VisionResultForm
    {
        public SunkenDeckForm() : base("SunkenDeckForm", "Sunken Deck Issue", 4) { }

        public void ShowSunkenDeck(SunkenDeckDiagnose diagnose, int[] positions)
        {
            // positions needs at least four entries. Only the first four get pictures, but Label1
            // joins all of them.
            for (int i = 0; i < 4; i++)
                ShowPicture(i, diagnose.userImage[i], "depth: " + positions[i]);
            // The ints are joined through the generic overload, e.g. {3, 0, 1, 2} gives "3 | 0 | 1
            // | 2".
            Label1.Text = string.Join(" | ", positions);
        }
    }

    /// <summary>A frame the check acquired, shown while diagnosing; OK closes it.</summary>
    public class DisplayAcquiredFrameForm : VisionResultForm
    {
        public DisplayAcquiredFrameForm(Bitmap frame, string title) : base("DisplayAcquiredFrameForm", title, 1)
        {
            // The frame is set directly, so unlike ShowPicture it is not turned, and the picture's
            // caption label stays empty.
            ImageBoxes[0].Image = new Image<Bgr, byte>(frame);
            Label1.Text = title;
        }
    }
}
