/*
 * Builds, in code, a WPF form for the add-in's connection settings kept on Globals.ThisAddIn. The
 * form is a two-column grid with one label and text box row per setting, filled from the add-in's
 * current values when the add-in is loaded. Pressing OK copies every box back to the matching
 * add-in property and then closes whichever Windows Forms form is active, if any. The eight text
 * boxes are the only state, and nothing is checked or converted, so the port stays a string.
 */
using System.Windows;
using System.Windows.Controls;

namespace ExcelAddIn1
{
    /// <summary>
    /// 配置参数界面（WPF）：报表服务器和FTP服务器的地址、端口和帐号，确定后交给插件
    /// </summary>
    public class SetParamControl : UserControl
    {
        private readonly TextBox xtid = new TextBox();
        private readonly TextBox serveIP = new TextBox();
        private readonly TextBox serveID = new TextBox();
        private readonly TextBox servePort = new TextBox();
        private readonly TextBox ftpIP = new TextBox();
        private readonly TextBox ftpUser = new TextBox();
        private readonly TextBox ftpPwd = new TextBox();
        private readonly TextBox dataSource = new TextBox();

        public SetParamControl()
        {
            Grid grid = new Grid { Margin = new Thickness(6) };
            grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
            grid.ColumnDefinitions.Add(new ColumnDefinition());
            AddRow(grid, "系统ID", xtid);
            AddRow(grid, "服务地址", serveIP);
            AddRow(grid, "服务名", serveID);
            AddRow(grid, "服务端口", servePort);
            AddRow(grid, "FTP地址", ftpIP);
            AddRow(grid, "FTP用户", ftpUser);
            AddRow(grid, "FTP密码", ftpPwd);
            AddRow(grid, "数据源", dataSource);
            // The OK button gets its own auto-height row after the eight setting rows and sits in
            // column 1, under the text boxes. Count - 1 is read after that row is added, so it
            // points to the new row.
            Button ok = new Button { Content = "确定", Margin = new Thickness(4), HorizontalAlignment = HorizontalAlignment.Right, Width = 75 };
            ok.Click += BtnOk_Click;
            grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            Grid.SetRow(ok, grid.RowDefinitions.Count - 1);
            Grid.SetColumn(ok, 1);
            grid.Children.Add(ok);
            Content = grid;
            // Without the add-in the boxes stay empty; the OK handler, though, needs
            // Globals.ThisAddIn.
            if (Globals.ThisAddIn != null)
            {
                xtid.Text = Globals.ThisAddIn.XTID;
                serveIP.Text = Globals.ThisAddIn.IP;
                serveID.Text = Globals.ThisAddIn.Service;
                servePort.Text = Globals.ThisAddIn.Port;
                ftpIP.Text = Globals.ThisAddIn.FtpIP;
                ftpUser.Text = Globals.ThisAddIn.FtpUser;
                ftpPwd.Text = Globals.ThisAddIn.FtpPwd;
                dataSource.Text = Globals.ThisAddIn.DataSource;
            }
        }

        /// <summary>
        /// Rows are appended in call order, so the order of AddRow calls is the order on screen.
        /// </summary>
        private static void AddRow(Grid grid, string label, TextBox box)
        {
            grid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            int row = grid.RowDefinitions.Count - 1;
            Label l = new Label { Content = label };
            Grid.SetRow(l, row);
            Grid.SetRow(box, row);
            Grid.SetColumn(box, 1);
            box.Margin = new Thickness(2);
            grid.Children.Add(l);
            grid.Children.Add(box);
        }

        private void BtnOk_Click(object sender, RoutedEventArgs e)
        {
            Globals.ThisAddIn.XTID = xtid.Text;
            Globals.ThisAddIn.IP = serveIP.Text;
            Globals.ThisAddIn.Service = serveID.Text;
            Globals.ThisAddIn.Port = servePort.Text;
            Globals.ThisAddIn.FtpIP = ftpIP.Text;
            Globals.ThisAddIn.FtpUser = ftpUser.Text;
            Globals.ThisAddIn.FtpPwd = ftpPwd.Text;
            Globals.ThisAddIn.DataSource = dataSource.Text;
            // The settings are saved even when no form is active.
            if (System.Windows.Forms.Form.ActiveForm != null)
            {
                System.Windows.Forms.Form.ActiveForm.Close();
            }
        }
    }
}
