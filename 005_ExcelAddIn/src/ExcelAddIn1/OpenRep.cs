/*
 * Builds a report picker window: the constructor fetches a report information string from the
 * DataCommunication singleton, using the add-in's IP, service and port, and hands it to a
 * SelBBIDControl. That control is hosted in an ElementHost that fills the form, and Excel's status
 * bar shows progress. SideLine just pairs a text with a boolean value.
 */
using System.Drawing;
using Model;
using System.Windows.Forms;
using DataCommunications;
using System.Windows;
using System.Data.OleDb;

namespace ExcelAddIn1
{
    public partial class OpenRep : DevExpress.XtraEditors.XtraForm
    {
        public System.Windows.Forms.Integration.ElementHost elementHost1 = new System.Windows.Forms.Integration.ElementHost();
        internal SelBBIDControl newSelBBIDControl;

        /// <summary>
        /// 构造方法实例化报表选择器
        /// </summary>
        public OpenRep()
        {
            InitializeComponent();

            // If GetReports or the control constructor throws, the success message below is never
            // set, so the status bar keeps this loading text.
            Globals.ThisAddIn.Application.StatusBar = "正在加载报表选择器......";
            //实例化数据通信类
            DataCommunication dc = DataCommunication.GetInstance();
            //调用数据通信类的GetReports方法获取 报表信息字符串
            string reportsInfo = dc.GetReports(Globals.ThisAddIn.IP,Globals.ThisAddIn.Service,Globals.ThisAddIn.Port);
            //实例化SelBBIDControl对象
            newSelBBIDControl = new SelBBIDControl(reportsInfo);

            this.elementHost1.Location = new System.Drawing.Point(0, 0);
            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
            // ElementHost lets the WPF SelBBIDControl sit inside this WinForms form.
            this.elementHost1.Child = newSelBBIDControl;
            this.Controls.Add(this.elementHost1);

            Globals.ThisAddIn.Application.StatusBar = "打开报表选择器加载成功";
        }
    }

    /// <summary>
    /// 边界文本类
    /// </summary>
    class SideLine
    {
        private string sText;
        private bool bValue;
        public SideLine(string Text, bool Value)
        {
            sText = Text;
            bValue = Value;
        }
        public bool Value
        {
            get { return bValue; }
            set { bValue = value; }
        }
        public string Text
        {
            get { return sText; }
            set { sText = value; }
        }
    }
}
