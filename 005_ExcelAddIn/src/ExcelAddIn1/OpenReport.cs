/*
 * A small fixed tool-window form, centred on its parent. It shows how many data sources were
 * skipped as already present and lists their names, above a single OK button.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 告知添加数据源时跳过的重复数据源
    /// </summary>
    public class OpenReport : DevExpress.XtraEditors.XtraForm
    {
        public OpenReport(string names, int count)
        {
            Text = "提示";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(280, 180);
            Label label = new Label
            {
                Text = "以下" + count + "个数据源已经存在，没有重复添加：\r\n" + names,
                Bounds = new Rectangle(10, 10, 260, 124)
            };
            // DialogResult OK closes the form when it is shown with ShowDialog, and AcceptButton
            // lets Enter do the same.
            Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Bounds = new Rectangle(102, 144, 75, 26) };
            Controls.AddRange(new Control[] { label, ok });
            AcceptButton = ok;
        }
    }
}
