/*
 * Shows a small modal message window that a WinForms timer closes after the given number of
 * milliseconds.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1.功能函数
{
    /// <summary>
    /// 到时自动关闭的提示框
    /// </summary>
    public class MessageBoxTimeOut
    {
        /// <param name="text">提示内容</param>
        /// <param name="caption">标题</param>
        /// <param name="timeout">毫秒数，到时关闭</param>
        public void Show(string text, string caption, int timeout)
        {
            using (Form box = new Form())
            using (Timer timer = new Timer())
            {
                box.Text = caption;
                box.FormBorderStyle = FormBorderStyle.FixedDialog;
                box.MinimizeBox = false;
                box.MaximizeBox = false;
                box.ShowInTaskbar = false;
                box.StartPosition = FormStartPosition.CenterScreen;
                box.ClientSize = new Size(260, 70);
                Label label = new Label { Text = text, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
                box.Controls.Add(label);
                // The timer needs a positive interval, so a zero or negative timeout becomes 1 ms
                // and the box closes almost at once.
                timer.Interval = timeout > 0 ? timeout : 1;
                // The tick runs inside the ShowDialog message loop. Stopping first keeps it from
                // firing again, and Close ends ShowDialog so both usings dispose.
                timer.Tick += delegate { timer.Stop(); box.Close(); };
                timer.Start();
                box.ShowDialog();
            }
        }
    }
}
