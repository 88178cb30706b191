/*
 * Shows two user images from one folder under the roaming application data directory in the task
 * pane, one in the seal box and one in the sign box. Each box loses its border when its file
 * exists, or gets a border and an empty image when it does not. The constructor loads both images
 * once, after the designer components exist. A logo click asks before opening the home page in the
 * browser, and the button opens the image folder in Explorer.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Office = Microsoft.Office.Core;
using Excel = Microsoft.Office.Interop.Excel;


namespace ExcelAddIn
{
    public partial class TaskPaneControl : UserControl
    {
        /// <summary>
        /// UIコンポーネントの初期化を行う
        /// </summary>
        public TaskPaneControl()
        {
            InitializeComponent();

            // Loading needs the picture boxes, so it runs only after InitializeComponent has
            // created them.
            LoadKoinIcon();
            LoadHikkiIcon();
        }

        private void LoadKoinIcon()
        {
            string filePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Dallalio\Shutamp\Image\koin.png";

            if(File.Exists(filePath))
            {
                pictureBox_seal.BorderStyle = BorderStyle.None;

                using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                {
                    Bitmap img = new Bitmap(fs);

                    // Scales to 80 percent, so a 100 x 50 image becomes 80 x 40, with the int cast
                    // dropping any fraction.
                    int newWidth = (int)(img.Width * 0.8);
                    int newHeight = (int)(img.Height * 0.8);
                    // The resized copy is a separate bitmap, so it stays usable after the using
                    // block closes the file stream.
                    Bitmap resized = new Bitmap(img, newWidth, newHeight);

                    pictureBox_seal.Image = resized;
                }
            }
            else
            {
                // Without a file, the border and AutoSize leave a visible empty frame where the
                // image would be.
                pictureBox_seal.BorderStyle = BorderStyle.FixedSingle;
                pictureBox_seal.SizeMode = PictureBoxSizeMode.AutoSize;
                pictureBox_seal.Image = null;  // Clear current image
            }
        }

        private void LoadHikkiIcon()
        {
            string filePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Dallalio\Shutamp\Image\hikki.png";

            if (File.Exists(filePath))
            {
                pictureBox_sign.BorderStyle = BorderStyle.None;

                using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                {
                    Bitmap img = new Bitmap(fs);

                    int targetHeight = 20;
                    // Keeps the aspect ratio at a 20 pixel height: a 300 x 60 image gives 300 * 20
                    // / 60 = 100.
                    int width = img.Width * targetHeight / img.Height;

                    // Only the width is capped, so an image wider than the box is squeezed
                    // horizontally while its height stays 20.
                    if (width > pictureBox_sign.Width)
                    {
                        width = pictureBox_sign.Width;
                    }

                    Bitmap newImg = new Bitmap(pictureBox_sign.Width, pictureBox_sign.Height);
                    using (Graphics g = Graphics.FromImage(newImg))
                    {
                        g.Clear(Color.Transparent);
                        // Used as the vertical position, placing the image 5 pixels above the
                        // bottom edge: a 60 pixel box gives 60 - 20 - 5 = 35.
                        int x = pictureBox_sign.Height - targetHeight - 5;
                        // Centres horizontally: a 120 pixel box and a 100 pixel image put the left
                        // edge at 10.
                        g.DrawImage(img, new Rectangle((pictureBox_sign.Width - width) / 2, x, width, targetHeight));
                    }

                    pictureBox_sign.SizeMode = PictureBoxSizeMode.CenterImage;
                    pictureBox_sign.Image = newImg;
                }
            }
            else
            {
                pictureBox_sign.BorderStyle = BorderStyle.FixedSingle;
                pictureBox_sign.SizeMode = PictureBoxSizeMode.AutoSize;
                pictureBox_sign.Image = null;
            }
        }

        private void pictureBox_shutamp_Click(object sender, EventArgs e)
        {
            DialogResult result = MessageBox.Show("トップページを表示しますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
            // Any answer other than Yes leaves the browser closed.
            if (result == DialogResult.Yes)
            {
                // Webページを開く
                System.Diagnostics.Process.Start("https://product-home.example/");
            }
        }

        private void button_open_Click(object sender, EventArgs e)
        {
            string folderPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Dallalio\Shutamp\Image";
            // Opens the same folder that both images are read from.
            System.Diagnostics.Process.Start("explorer.exe", folderPath);
        }
    }
}
