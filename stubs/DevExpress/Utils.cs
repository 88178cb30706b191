// Stand-in for DevExpress.Utils.WaitDialogForm: a small borderless window showing a caption under a title.
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public class WaitDialogForm : Form
    {
        private readonly Label titleLabel = new Label();
        private readonly Label captionLabel = new Label();

        /// <summary>
        /// The constructor only builds the window and does not show it, unlike DevExpress, whose
        /// WaitDialogForm shows itself when created.
        /// </summary>
        public WaitDialogForm(string caption, string title, Size size)
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            TopMost = true;
            ClientSize = size;
            titleLabel.Dock = DockStyle.Top;
            titleLabel.Height = size.Height / 2;
            titleLabel.TextAlign = ContentAlignment.MiddleCenter;
            titleLabel.Text = title;
            captionLabel.Dock = DockStyle.Fill;
            captionLabel.TextAlign = ContentAlignment.MiddleCenter;
            captionLabel.Text = caption;
            Controls.Add(captionLabel);
            Controls.Add(titleLabel);
        }

        public string Caption
        {
            get { return captionLabel.Text; }
            set { captionLabel.Text = value; }
        }
    }
}
