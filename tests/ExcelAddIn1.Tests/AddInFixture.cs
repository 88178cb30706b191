using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Xml.Linq;
using System.Reflection;
using System.Windows.Forms;
using Timer = System.Windows.Forms.Timer;
using Microsoft.Office.Tools.Ribbon;
using OfficeHost;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    /// <summary>The report designer loaded once, as the Office host loads it (its Globals can be set only once a process).</summary>
    public sealed class AddInFixture : IDisposable
    {
        private readonly List<Process> servers = new List<Process>();

        /// <summary>The run folder (current folder), the report server's data and the FTP server's files.</summary>
        public string RunDir { get; } = Path.Combine(Path.GetTempPath(), "report-designer-" + Guid.NewGuid().ToString("N"));
        public string DataDir { get { return Path.Combine(RunDir, "server"); } }
        public string FtpDir { get { return Path.Combine(RunDir, "ftp"); } }

        private static int FreePort()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        private void Start(string exe, string args, int port)
        {
            Process p = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) + "\" " + args)
            {
                UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true
            });
            p.OutputDataReceived += (s, e) => { };
            p.BeginOutputReadLine();
            servers.Add(p);
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) return; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            throw new InvalidOperationException(exe + " did not start");
        }

        private void StartServers()
        {
            // the report server's shipped data objects (SJY01 产品销售, SJY02 部门人员)
            string repo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..");
            Directory.CreateDirectory(Path.Combine(DataDir, "dataobjects"));
            foreach (string f in Directory.GetFiles(Path.Combine(repo, "stubs", "ReportServer", "data", "dataobjects")))
                File.Copy(f, Path.Combine(DataDir, "dataobjects", Path.GetFileName(f)));
            int http = FreePort(), ftp = FreePort();
            Start("ReportServer.exe", http + " \"" + DataDir + "\"", http);
            Start("FtpServer.exe", ftp + " \"" + FtpDir + "\" report report", ftp);

            // the add-in's parameter file as shipped, with the stand-ins' ports of this run
            string shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ComponentsDir", "InitParameter.xml");
            XElement init = XElement.Load(Path.Combine(repo, "005_ExcelAddIn", "src", "ExcelAddIn1", "ComponentsDir", "InitParameter.xml"));
            init.Element("ServePort").Value = http.ToString();
            init.Element("FtpIP").Value = "127.0.0.1:" + ftp;
            init.Save(shipped);
            Environment.CurrentDirectory = RunDir;
        }

        public void Dispose()
        {
            foreach (Process p in servers)
            {
                try { p.Kill(); } catch (InvalidOperationException) { }
            }
        }

        /// <summary>Loads the add-in as the Office host does.</summary>
        public AddInFixture()
        {
            StartServers();
            Excel = (Excel.Application)AddInLoader.CreateApplication("excel", null);
            AddIn = (ThisAddIn)AddInLoader.Load(Excel, typeof(ThisAddIn).Assembly).AddIn;
        }

        /// <summary>Sets a ribbon check box or toggle button as a click on it does.</summary>
        public void Check(string name, bool value)
        {
            if (((dynamic)Control(name)).Checked != value)
                Control(name).PerformClick();
        }

        /// <summary>Clicks a ribbon control as the host does, answering the dialogs the job opens.</summary>
        public Dialogs Click(string name, params Action<Form>[] answers)
        {
            using (Dialogs dialogs = new Dialogs(answers))
            {
                Control(name).PerformClick();
                return dialogs;
            }
        }

        public Excel.Application Excel { get; }
        public ThisAddIn AddIn { get; }
        public MyRibbon Ribbon { get { return AddIn.Ribbons.OfType<MyRibbon>().Single(); } }

        /// <summary>The ribbon control of this name.</summary>
        public RibbonControl Control(string name)
        {
            return AddIn.Ribbons.SelectMany(r => r.Tabs).SelectMany(t => t.Groups).SelectMany(g => g.Items)
                .SelectMany(c => new[] { c }.Concat(HostedAddIn.ChildItems(c))).First(c => c.Name == name);
        }

        /// <summary>A new empty workbook and no cell attributes.</summary>
        public Excel.Worksheet NewSheet()
        {
            AddIn.vCellsAttributeCollection = new ExcelAddIn1.单元格属性类.CellsAttributeCollection();
            Excel.Workbook book = Excel.Workbooks.Add();
            return (Excel.Worksheet)book.ActiveSheet;
        }

        /// <summary>
        /// A new report through the ribbon, as after the last one was saved (an unsaved one asks through a WPF box).
        /// </summary>
        public Dialogs NewReport()
        {
            AddIn.IsComplete = AddIn.vDataSourceCustomTaskPane != null;
            Dialogs dialogs = Click("NewReport");
            ShowPanes();
            return dialogs;
        }

        private readonly Form window = new Form { Width = 900, Height = 700 };

        /// <summary>Docks the visible task panes in a shown window, as the host does.</summary>
        private void ShowPanes()
        {
            window.Controls.Clear();
            foreach (Microsoft.Office.Tools.CustomTaskPane pane in AddIn.TaskPanes.Where(p => p.Visible))
            {
                pane.Control.Dock = pane.DockPosition == Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionLeft ? DockStyle.Left : DockStyle.Right;
                window.Controls.Add(pane.Control);
            }
            window.Show();
            Application.DoEvents();
        }

        public Excel.Worksheet Sheet { get { return (Excel.Worksheet)Excel.ActiveSheet; } }

        /// <summary>Selects cells as the host does when the user selects them.</summary>
        public void Select(string address)
        {
            Excel.RaiseSheetSelectionChange(Sheet.get_Range(address));
        }

        /// <summary>
        /// Drops a field node of the data source tree on a cell: a click on the node, then what the tree's drag sets
        /// (its drag loop needs a mouse), then the sheet's selection of the cell.
        /// </summary>
        public void Drop(string dataSource, string field, string address)
        {
            DataSourceControl pane = AddIn.vDataUserControl;
            TreeNode node = pane.treeViewRep.Nodes[0].Nodes.Cast<TreeNode>().First(n => n.Text == dataSource).Nodes.Cast<TreeNode>().First(n => n.Text == field);
            Call(pane, "treeViewRep_NodeMouseClick", pane.treeViewRep, new TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0));
            pane.SelectedNode = (DataSourceControl.TreeNodeL)node;
            pane.IsDrap = true;
            Select(address);
        }

        /// <summary>Changes a property in a property grid as the user does (the grid raises PropertyValueChanged).</summary>
        public static void SetProperty(PropertyGrid grid, string label, object value)
        {
            GridItem root = grid.SelectedGridItem;
            while (root.Parent != null) root = root.Parent;
            GridItem item = Items(root).First(i => i.Label == label);
            object old = item.Value;
            item.PropertyDescriptor.SetValue(grid.SelectedObject, value);
            grid.SelectedGridItem = item;
            Call(grid, "OnPropertyValueChanged", new PropertyValueChangedEventArgs(item, old));
        }

        private static IEnumerable<GridItem> Items(GridItem item)
        {
            return item.GridItems.Cast<GridItem>().SelectMany(i => new[] { i }.Concat(Items(i)));
        }

        /// <summary>The attribute editor pane and its two property grids (internal members of the add-in).</summary>
        public AttributeEditor Editor { get { return (AttributeEditor)Field(AddIn.vDataUserControl, "vAttributeEditor"); } }
        public PropertyGrid CellGrid { get { return (PropertyGrid)Field(Editor, "propertyGECell"); } }
        public PropertyGrid ReportGrid { get { return (PropertyGrid)Field(Editor, "propertyGridExRep"); } }

        public static object Field(object target, string name)
        {
            return target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic).GetValue(target);
        }

        /// <summary>Calls a private member of the add-in's classes.</summary>
        public static object Call(object target, string method, params object[] args)
        {
            Type type = target as Type ?? target.GetType();
            MethodInfo m = null;
            for (Type t = type; m == null && t != null; t = t.BaseType)
                m = t.GetMethod(method, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly);
            return m.Invoke(target is Type ? null : target, args);
        }
    }

    [CollectionDefinition("add-in")]
    public sealed class AddInCollection : ICollectionFixture<AddInFixture> { }

    /// <summary>Answers the modal windows a job opens, in order (one with no answer left is closed), and keeps their texts.</summary>
    public sealed class Dialogs : IDisposable
    {
        private readonly Timer timer = new Timer { Interval = 100 };
        private readonly Queue<Action<Form>> answers;
        private readonly HashSet<Form> seen = new HashSet<Form>();

        public Dialogs(params Action<Form>[] answers)
        {
            this.answers = new Queue<Action<Form>>(answers);
            timer.Tick += (s, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !seen.Contains(f)).ToList())
                {
                    seen.Add(form);
                    // Mono's message box draws its text (field msgbox_text) instead of a label
                    FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                    Texts.Add(form.Text + ": " + (text != null ? text.GetValue(form) : string.Join(" ", form.Controls.Cast<Control>().Select(c => c.Text))));
                    if (this.answers.Count > 0)
                        this.answers.Dequeue()(form);
                    else
                        form.Close();
                }
            };
            timer.Start();
        }

        public List<string> Texts { get; } = new List<string>();

        /// <summary>Presses the button with this text.</summary>
        public static Action<Form> Press(string text)
        {
            return form => All(form).OfType<Button>().First(b => b.Text == text).PerformClick();
        }

        /// <summary>Types the path into a file dialog's name box and presses Open (or Save).</summary>
        public static Action<Form> Choose(string path, string button = "Open")
        {
            return form =>
            {
                All(form).OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle != ComboBoxStyle.DropDownList).Text = path;
                Press(button)(form);
            };
        }

        private static IEnumerable<Control> All(Control parent)
        {
            return parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));
        }

        public void Dispose()
        {
            timer.Dispose();
        }
    }
}
