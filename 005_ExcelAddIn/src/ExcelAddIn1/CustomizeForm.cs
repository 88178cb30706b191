/*
 * Builds a small fixed-size dialog with one text box and OK and Cancel buttons. A caller shows it
 * modally, checks the DialogResult it returns and reads the entered text from the public TBox.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 输入用户自定义的合并依据
    /// </summary>
    public class CustomizeForm : DevExpress.XtraEditors.XtraForm
    {
        public TextBox TBox = new TextBox();

        public CustomizeForm()
        {
            Text = "用户自定义";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(260, 80);
            TBox.SetBounds(10, 12, 240, 22);
            Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Bounds = new Rectangle(94, 44, 75, 26) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(175, 44, 75, 26) };
            Controls.AddRange(new Control[] { TBox, ok, cancel });
            // Enter presses OK and Escape presses Cancel. The DialogResult set on each button
            // closes a modal dialog with that result.
            AcceptButton = ok;
            CancelButton = cancel;
        }
    }
}
