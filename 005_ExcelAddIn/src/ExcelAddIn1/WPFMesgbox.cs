/*
 * Windows Forms dialog that can host a WPFMessageBox element through an ElementHost filling the
 * form. The parameterless constructor only sets up the window. The string constructor also creates
 * the WPF element and keeps it, exposed as dynamic through Wpf_MessageBox.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    /// <summary>
    /// 承载WPFMessageBox的确认窗体；无参构造只建窗体，不用WPF
    /// </summary>
    public class WPFMesgbox : DevExpress.XtraEditors.XtraForm
    {
        // 以object保存，使加载本类时不必加载WPF程序集
        private object wpfMessageBox;

        public WPFMesgbox()
        {
            Text = "提示";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(300, 140);
        }

        public WPFMesgbox(string message)
            : this()
        {
            HostMessageBox(message);
        }

        /// <summary>
        /// 承载的WPFMessageBox（dynamic：调用方编译时不必加载WPF程序集）
        /// </summary>
        public dynamic Wpf_MessageBox
        {
            // Null when the parameterless constructor was used.
            get { return wpfMessageBox; }
        }

        private void HostMessageBox(string message)
        {
            WPFMessageBox box = new WPFMessageBox(message);
            System.Windows.Forms.Integration.ElementHost host = new System.Windows.Forms.Integration.ElementHost();
            host.Dock = DockStyle.Fill;
            host.Child = box;
            Controls.Add(host);
            wpfMessageBox = box;
        }
    }
}
