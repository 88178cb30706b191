/*
 * A fixed-size tool window with a centred success message and an OK button. The button is the
 * accept button and sets DialogResult.OK, so Enter or a click ends a ShowDialog call with OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 报表保存成功的提示窗口
    /// </summary>
    public class TipWindows : DevExpress.XtraEditors.XtraForm
    {
        public TipWindows()
        {
            Text = "提示";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(240, 90);
            Label label = new Label { Text = "报表保存成功", Bounds = new Rectangle(10, 10, 220, 36), TextAlign = ContentAlignment.MiddleCenter };
            Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Bounds = new Rectangle(82, 54, 75, 26) };
            Controls.AddRange(new Control[] { label, ok });
            AcceptButton = ok;
        }
    }
}
