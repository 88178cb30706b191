/*
 * Sets Excel's status bar text while the parameter form is built and replaces it whenever the form
 * is activated.
 */
using System;
using System.Windows.Forms;

namespace ExcelAddIn1
{
    public partial class SettingParm : DevExpress.XtraEditors.XtraForm 
    {
        public SettingParm()
        {
            InitializeComponent();
            Globals.ThisAddIn.Application.StatusBar = "正在加载参数配置窗体......";
            
        }

        private void SettingParm_Activated(object sender, EventArgs e)
        {
            Globals.ThisAddIn.Application.StatusBar = "参数配置窗体加载成功";
        }

    }
}
