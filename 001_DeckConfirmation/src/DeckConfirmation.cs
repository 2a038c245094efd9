/*
 * Two fixed-size dialogs for reporting vision problems. OKToProceedForm asks a yes/no question and
 * exposes the answer through OKToProceed once it closes. NotchForm shows a notch image turned half
 * a turn next to a result text, filled in by ShowNotch or ShowNotchVF, and closes on its OK
 * button. Both forms build their controls in InitializeComponent from the constructor and release
 * the components container on dispose.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Emgu.CV;
using Emgu.CV.Structure;

namespace DeckConfirmation
{
    public class OKToProceedForm : Form
    {
        internal Button btnNo;
        internal Button btnYes;
        internal Label lblQuestion;
        private IContainer components = null;

        public OKToProceedForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Stays false unless Yes is clicked, so closing the window any other way reads as No.
        /// </summary>
        private bool _okToProceed;
        public bool OKToProceed
        {
            get
            {
                return _okToProceed;
            }
        }

        private void btnYes_Click(System.Object sender, System.EventArgs e)
        {
            _okToProceed = true;
            Close();
        }

        private void btnNo_Click(System.Object sender, System.EventArgs e)
        {
            _okToProceed = false;
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            btnNo = new Button();
            btnYes = new Button();
            lblQuestion = new Label();
            SuspendLayout();
            // 
            // btnNo
            // 
            btnNo.BackColor = Color.Red;
            btnNo.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
            btnNo.Location = new Point(355, 202);
            btnNo.Name = "btnNo";
            btnNo.Size = new Size(52, 35);
            btnNo.TabIndex = 5;
            btnNo.Text = "No";
            btnNo.UseVisualStyleBackColor = false;
            btnNo.Click += new EventHandler(btnNo_Click);
            // 
            // btnYes
            // 
            btnYes.BackColor = Color.FromArgb(0, 192, 0);
            btnYes.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
            btnYes.Location = new Point(219, 202);
            btnYes.Name = "btnYes";
            btnYes.Size = new Size(52, 35);
            btnYes.TabIndex = 4;
            btnYes.Text = "Yes";
            btnYes.UseVisualStyleBackColor = false;
            btnYes.Click += new EventHandler(btnYes_Click);
            // 
            // lblQuestion
            // 
            lblQuestion.AutoSize = true;
            lblQuestion.BackColor = Color.Azure;
            lblQuestion.Font = new Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblQuestion.Location = new Point(114, 100);
            lblQuestion.Name = "lblQuestion";
            lblQuestion.Size = new Size(411, 20);
            lblQuestion.TabIndex = 3;
            lblQuestion.Text = "There were vision issues, do you want to proceed?";
            // 
            // OKToProceedForm
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            BackgroundImage = Properties.Resources._3446_digital_art_3d_dna_wallpaper1;
            ClientSize = new Size(592, 337);
            Controls.Add(btnNo);
            Controls.Add(btnYes);
            Controls.Add(lblQuestion);
            FormBorderStyle = FormBorderStyle.Fixed3D;
            Margin = new Padding(2);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "OKToProceedForm";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "OK to proceed?";
            ResumeLayout(false);
            PerformLayout();
        }
    }

    public class NotchForm : Form
    {
        internal Label Label1;
        internal Button Button1;
        internal Emgu.CV.UI.ImageBox ImageBox1;
        private IContainer components = null;

        public NotchForm()
        {
            InitializeComponent();
        }

        private void Button1_Click(System.Object sender, System.EventArgs e)
        {
            Close();
        }

        public void ShowNotch(NotchDiagnose nDia, string notchResult)
        {
            // Only the first user image is shown, rotated 180 degrees while keeping its original
            // frame size.
            ImageBox1.Image = nDia.userImage[0].Rotate(180, new Bgr(155, 0, 0), true);
            Label1.Text = notchResult;
        }

        public void ShowNotchVF(CVisionFeature vfd)
        {
            // If Image0 is null, the earlier image stays in the box, but the label text is still
            // replaced.
            var img = (Image<Bgr, byte>)vfd.Image0;

            if (img != null)
                ImageBox1.Image = img.Rotate(180, new Bgr(155, 0, 0), true);

            Label1.Text = vfd.ExpectedOrActualValues;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            Label1 = new Label();
            Button1 = new Button();
            ImageBox1 = new Emgu.CV.UI.ImageBox();
            ((ISupportInitialize)ImageBox1).BeginInit();
            SuspendLayout();
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            Label1.Location = new Point(83, 128);
            Label1.Name = "Label1";
            Label1.Size = new Size(66, 24);
            Label1.TabIndex = 12;
            Label1.Text = "Label1";
            // 
            // Button1
            // 
            Button1.BackColor = Color.FromArgb(0, 192, 0);
            Button1.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, 0);
            Button1.Location = new Point(568, 420);
            Button1.Name = "Button1";
            Button1.Size = new Size(75, 23);
            Button1.TabIndex = 11;
            Button1.Text = "OK";
            Button1.UseVisualStyleBackColor = false;
            Button1.Click += new EventHandler(Button1_Click);
            // 
            // ImageBox1
            // 
            ImageBox1.Location = new Point(12, 11);
            ImageBox1.Name = "ImageBox1";
            ImageBox1.Size = new Size(631, 403);
            ImageBox1.TabIndex = 10;
            ImageBox1.TabStop = false;
            // 
            // NotchForm
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            BackgroundImage = Properties.Resources._3446_digital_art_3d_dna_wallpaper1;
            ClientSize = new Size(655, 454);
            Controls.Add(Label1);
            Controls.Add(Button1);
            Controls.Add(ImageBox1);
            FormBorderStyle = FormBorderStyle.Fixed3D;
            Margin = new Padding(2);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "NotchForm";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Notch Issue";
            ((ISupportInitialize)ImageBox1).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
