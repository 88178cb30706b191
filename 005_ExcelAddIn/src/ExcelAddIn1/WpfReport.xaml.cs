/*
 * Hosts a WPF control whose button closes the active Windows Forms form, then sets IsToColse so
 * the host can tell closing was requested.
 */
using System.Windows;
using System.Windows.Controls;
namespace ExcelAddIn1
{
    /// <summary>
    /// WpfReport.xaml 的交互逻辑
    /// </summary>
    public partial class WpfReport : UserControl
    {
        public bool IsToColse=false;

        public WpfReport()
        {
            this.InitializeComponent();
        }

     

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            System.Windows.Forms.Form.ActiveForm.Close();
            IsToColse = true;


        }
    }
}
