/*
 * A task pane control with two framed picture boxes that reload koin.png and hikki.png from the
 * AppData image folder each time the control becomes visible. Each file is read through LoadImage,
 * and a missing file leaves its box empty.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace WordAddIn
{
    /// <summary>
    /// スタンプはん 作業ウィンドウ：読み込み済みの印鑑・サイン画像を表示
    /// </summary>
    public partial class TaskPaneControl : UserControl
    {
        private PictureBox pictureBox_seal;
        private PictureBox pictureBox_sign;

        public TaskPaneControl()
        {
            InitializeComponent();
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            // Reloading only when the control becomes visible picks up files imported since the
            // pane was last shown; hiding the pane leaves the current images in place.
            if (Visible)
            {
                string dirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dallalio", "Shutamp", "Image");
                pictureBox_seal.Image = LoadImage(Path.Combine(dirPath, "koin.png"));
                pictureBox_sign.Image = LoadImage(Path.Combine(dirPath, "hikki.png"));
            }
        }

        private static Image LoadImage(string filePath)
        {
            // A missing file yields null, which clears that picture box rather than throwing.
            if (!File.Exists(filePath))
                return null;
            using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                return new Bitmap(fs);
            }
        }

        private void InitializeComponent()
        {
            this.pictureBox_seal = new PictureBox();
            this.pictureBox_sign = new PictureBox();
            this.pictureBox_seal.Location = new Point(10, 10);
            this.pictureBox_seal.Size = new Size(180, 120);
            this.pictureBox_seal.SizeMode = PictureBoxSizeMode.Zoom;
            this.pictureBox_seal.BorderStyle = BorderStyle.FixedSingle;
            this.pictureBox_sign.Location = new Point(10, 140);
            this.pictureBox_sign.Size = new Size(180, 120);
            this.pictureBox_sign.SizeMode = PictureBoxSizeMode.Zoom;
            this.pictureBox_sign.BorderStyle = BorderStyle.FixedSingle;
            this.Controls.Add(this.pictureBox_seal);
            this.Controls.Add(this.pictureBox_sign);
            this.Name = "TaskPaneControl";
            this.Size = new Size(200, 280);
        }
    }
}
