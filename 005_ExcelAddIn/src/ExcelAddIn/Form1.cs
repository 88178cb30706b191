/*
 * A modal information dialog with an auto-sized message label, an image zoomed into a 260x100 box
 * and an OK button. The button is the AcceptButton and returns OK, so Enter also closes it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn
{
    /// <summary>
    /// 読み込んだ電子印鑑ファイルを表示する
    /// </summary>
    public partial class Form1 : Form
    {
        private Label label_message;
        private PictureBox pictureBox_image;
        private Button button_ok;

        public Form1()
        {
            InitializeComponent();
        }

        public DialogResult ShowDialog(string message, Image image)
        {
            label_message.Text = message;
            pictureBox_image.Image = image;
            return ShowDialog();
        }

        private void InitializeComponent()
        {
            this.label_message = new System.Windows.Forms.Label();
            this.pictureBox_image = new System.Windows.Forms.PictureBox();
            this.button_ok = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // label_message
            // 
            this.label_message.AutoSize = true;
            this.label_message.Location = new System.Drawing.Point(12, 12);
            this.label_message.Name = "label_message";
            // 
            // pictureBox_image
            // 
            this.pictureBox_image.Location = new System.Drawing.Point(12, 36);
            this.pictureBox_image.Name = "pictureBox_image";
            this.pictureBox_image.Size = new System.Drawing.Size(260, 100);
            this.pictureBox_image.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            // 
            // button_ok
            // 
            this.button_ok.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.button_ok.Location = new System.Drawing.Point(197, 146);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.Text = "OK";
            // 
            // Form1
            // 
            this.AcceptButton = this.button_ok;
            this.ClientSize = new System.Drawing.Size(284, 181);
            this.Controls.Add(this.label_message);
            this.Controls.Add(this.pictureBox_image);
            this.Controls.Add(this.button_ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "情報";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
