/*
 * A fixed-size modal dialog with one message line, a zoomed image and an OK button. Callers fill
 * both through the ShowDialog overload, which sets the controls and then shows the form.
 */
using System.Drawing;
using System.Windows.Forms;

namespace WordAddIn
{
    /// <summary>
    /// 読み込んだ電子印鑑ファイルの確認画面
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

        /// <summary>
        /// メッセージと画像を表示する
        /// </summary>
        public DialogResult ShowDialog(string message, Image image)
        {
            label_message.Text = message;
            pictureBox_image.Image = image;
            // The button's DialogResult is OK and it is the AcceptButton, so clicking it or
            // pressing Enter closes the dialog with OK.
            return ShowDialog();
        }

        private void InitializeComponent()
        {
            this.label_message = new Label();
            this.pictureBox_image = new PictureBox();
            this.button_ok = new Button();
            this.label_message.Location = new Point(12, 12);
            this.label_message.Size = new Size(260, 20);
            this.pictureBox_image.Location = new Point(12, 40);
            this.pictureBox_image.Size = new Size(260, 130);
            this.pictureBox_image.SizeMode = PictureBoxSizeMode.Zoom;
            this.button_ok.Text = "OK";
            this.button_ok.DialogResult = DialogResult.OK;
            this.button_ok.Location = new Point(197, 180);
            this.button_ok.Size = new Size(75, 25);
            this.AcceptButton = this.button_ok;
            this.ClientSize = new Size(284, 217);
            this.Controls.Add(this.label_message);
            this.Controls.Add(this.pictureBox_image);
            this.Controls.Add(this.button_ok);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "情報";
        }
    }
}
