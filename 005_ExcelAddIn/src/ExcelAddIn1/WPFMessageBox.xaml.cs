/*
 * A WPF control that shows a message with two buttons. Each button records its choice in IsOperate
 * and then closes the ribbon's WPF_MessageBox form. Code that reads IsOperate after the form
 * closes learns which button was pressed.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Interop;
using DevExpress.XtraEditors;

namespace ExcelAddIn1
{
    /// <summary>
    /// Interaction logic for WPFMessageBox.xaml
    /// </summary>
    public partial class WPFMessageBox : UserControl
    {
        /// <summary>
        /// Becomes true only through button2; closing the form any other way leaves it false.
        /// </summary>
        public bool IsOperate = false;

        public WPFMessageBox(string message)
        {
            InitializeComponent();
            textBlock1.Text = message;
        }

        private void button1_Click(object sender, RoutedEventArgs e)
        { 
            IsOperate = false;
            ((System.Windows.Forms.Form)Globals.Ribbons.MyRibbon.WPF_MessageBox).Close();
        }

        private void button2_Click(object sender, RoutedEventArgs e)
        {
            IsOperate = true;
            ((System.Windows.Forms.Form)Globals.Ribbons.MyRibbon.WPF_MessageBox).Close();
        }
    }
}
