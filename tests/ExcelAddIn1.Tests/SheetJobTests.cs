/*
 * Builds a report through the same ribbon and pane actions a user performs and checks it comes
 * back identical after saving and reopening, by both routes. Report() is the fingerprint: each
 * cell of A1:C7 with its formula and edge line styles, then the sorted field and grid-area
 * attributes, then the grid areas. Two fingerprints are compared as whole arrays, so their order
 * matters. The ReportInfo tests write the shared parameter file and put its text back afterwards.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using ExcelAddIn1.单元格属性类;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    /// <summary>A saved report opened again, the chart designer of a chart component cell, ReportInfo's parameter file and its refusal of a report the server lacks.</summary>
    [Collection("add-in")]
    public class SheetJobTests
    {
        private readonly AddInFixture fixture;

        public SheetJobTests(AddInFixture fixture)
        {
            this.fixture = fixture;
        }

        /// <summary>
        /// The four outer edges: Report() lists line styles in this order, and the round-trip test
        /// frames its area with them.
        /// </summary>
        private static readonly Excel.XlBordersIndex[] Sides =
            { Excel.XlBordersIndex.xlEdgeLeft, Excel.XlBordersIndex.xlEdgeTop, Excel.XlBordersIndex.xlEdgeRight, Excel.XlBordersIndex.xlEdgeBottom };

        /// <summary>The formulas and border line styles of A1:C7, the field and grid area attributes and the grid areas of the active sheet.</summary>
        private string[] Report()
        {
            // The prefix keeps its comma, so "Sheet1," does not also match IDs of "Sheet10".
            // Stripping it turns "Sheet1,2,2" into "2,2". Field (type "1") and grid-area (type
            // "4") attributes are sorted, so collection order does not change the result. A grid
            // area becomes ID rest, data source, fill way, autofill, head row count, fields row,
            // foot row and freeze field.
            string sheet = fixture.Sheet.Name + ",";
            return fixture.Sheet.get_Range("A1:C7").Cast<Excel.Range>()
                .Select(c => c.get_Address(false, false) + "=" + (string)c.Formula + string.Concat(Sides.Select(s => " " + c.Borders[s].LineStyle)))
                .Concat(fixture.AddIn.vCellsAttributeCollection.Cast<CellsAttribute>().Where(c => c.ID.StartsWith(sheet) && (c.Type == "1" || c.Type == "4"))
                    .Select(c => c.ID.Substring(sheet.Length) + ":" + c.Type + ":" + c.DataSourceField).OrderBy(c => c))
                .Concat(fixture.Editor.vGridAreaCollection.Cast<GridArea>().Where(a => a.ID.StartsWith(sheet)).Select(a => string.Join(",", a.ID.Substring(sheet.Length),
                    a.DatasourceID, a.Fillway, a.Autofill, a.ComplexHead.Hangcount, a.Fields.Starthang, a.Foot.Starthang, a.FreezeFields))).ToArray();
        }

        /// <summary>
        /// false releases through BtnSaveReportXml and answers No to clearing the configuration;
        /// true saves to saved.xml and reopens from it.
        /// </summary>
        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void AReportSavedThenOpenedAgainHasTheSameCellsAndAttributes(bool local)
        {
            string file = System.IO.Path.Combine(fixture.RunDir, "saved.xml");
            fixture.NewReport();
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Check("DragOverlay", true);
                fixture.Check("TbtnVertMapping", false);
                fixture.Drop("产品销售", "产品名称", "A1");
                fixture.Drop("产品销售", "销售数量", "B1");
                // a framed GridArea A4:C7 filled down with autofill: head rows 4-5, fields row 6, foot row 7
                fixture.Select("A4:C7");
                AddInFixture.SetProperty(fixture.CellGrid, "编辑类型", "GridArea");
                AddInFixture.SetProperty(fixture.CellGrid, "数据源", "产品销售");
                fixture.Select("A4:C5");
                fixture.Control("SetHead").PerformClick();
                fixture.Drop("产品销售", "产品名称", "A5");
                // NewDataSource is turned on only for the B6 drop, so 销售数量 goes into B6 itself;
                // the earlier drops place the field one row below the drop cell.
                fixture.Check("NewDataSource", true);
                fixture.Drop("产品销售", "销售数量", "B6");
                fixture.Select("A6:C6");
                fixture.Control("SetFiled").PerformClick();
                fixture.Sheet.get_Range("B7").Formula = "=SUM(B6)";
                fixture.Select("A7:C7");
                fixture.Control("SetFoot").PerformClick();
                fixture.Select("A6");
                fixture.Control("SetFerrze").PerformClick();
                fixture.Select("A4");
                fixture.Control("AutoFill").PerformClick();
                Excel.Range area = fixture.Sheet.get_Range("A4:C7");
                foreach (Excel.XlBordersIndex side in Sides)
                    area.Borders[side].LineStyle = Excel.XlLineStyle.xlContinuous;
                Assert.DoesNotContain(dialogs.Texts, t => !t.Contains("成功"));
            }
            string[] saved = Report();
            // Dropping 销售数量 on B1 put its field one row below, at B2, which gives
            // "2,2:1:SJY01.XSSL".
            Assert.Contains("2,2:1:SJY01.XSSL", saved);
            // The area anchored at row 4, column 1 has a 2-row head (rows 4-5), fields on row 6
            // and the foot on row 7. Its fill way is "V" because FillWay is not clicked. Its
            // freeze field is CPMC, dropped on A5 and placed in A6.
            Assert.Contains("4,1,SJY01,V,True,2,6,7,SJY01.CPMC", saved);

            // release XML to the report server (then keep the configuration), or saved as a local file
            Dialogs save = local
                ? fixture.Click("BtnLocalXml", Dialogs.Choose(file, "Save"))
                : fixture.Click("BtnSaveReportXml", Dialogs.Press("No"));
            // Each route ends on its own confirmation text, checked as the last dialog text.
            Assert.Equal(local ? ": 保存成功" : "交互信息: 报表发布组件XMl格式保存成功\r\n是否需要清除配置文件信息", save.Texts.Last());

            // the report opens in sheets of its own names beside the open ones: the designed one is renamed first
            string name = fixture.Sheet.Name;
            fixture.Sheet.Name = "设计稿";
            fixture.AddIn.IsComplete = true;
            Dialogs open = local ? fixture.Click("BtnOpenLocalReport", Dialogs.Choose(file)) : fixture.Click("BtnOpenSvericeReprot");
            // On the local route the file dialog's own text comes first and is skipped.
            Assert.Equal(new[] { "提示: 打开报表成功" }, open.Texts.Skip(local ? 1 : 0));
            Assert.Equal(name, fixture.Sheet.Name);
            // The reopened report must match the saved fingerprint entry by entry.
            Assert.Equal(saved, Report());
        }

        [Fact]
        public void TheChartDesignerKeepsTheChartsOfAChartComponentCell()
        {
            fixture.NewReport();
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Check("DragOverlay", true);
                fixture.Check("TbtnVertMapping", false);
                fixture.Drop("产品销售", "产品名称", "B2");
                Assert.Empty(dialogs.Texts);
            }
            // the attribute editor shows the field cell
            PropertyGridEx.PropertyGridEx cell = (PropertyGridEx.PropertyGridEx)fixture.CellGrid;
            fixture.Select("B3");
            // The B2 drop placed the field in B3, so selecting B3 must show SJY01.CPMC in the
            // grid's 数据源字段 item.
            Assert.Equal("SJY01.CPMC", Enumerable.Range(0, cell.Item.Count).Select(i => cell.Item[i]).Single(p => p.DisplayName == "数据源字段").Value);

            // the component tree's drag of 统计图 (its drag loop needs a mouse), then the sheet's selection of E6
            DataSourceControl pane = fixture.AddIn.vDataUserControl;
            TreeView components = (TreeView)AddInFixture.Field(pane, "TvCompoent");
            pane.SelectedNode = (DataSourceControl.TreeNodeL)components.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "统计图");
            // The 统计图 node and the IsDrapCompoent flag are set on the pane directly; selecting E6
            // then places the component there.
            pane.IsDrapCompoent = true;
            fixture.Select("E6");
            // E6 is row 6, column 5, so its attribute ID is "Sheet1,6,5", and it must be marked as
            // a component.
            Assert.True(fixture.AddIn.vCellsAttributeCollection.Find(fixture.AddIn.vCellsAttributeCollection, "Sheet1,6,5").Iscomponents);

            // the 设计统计图 property's button: add a chart on the report's data source, then 确定
            PropertyDescriptor design = TypeDescriptor.GetProperties(cell.SelectedObject).Cast<PropertyDescriptor>().Single(p => p.DisplayName == "设计统计图");
            // The single dialog answer presses 添加 and then 确定 in the same form; EditValue gets the
            // Context below and no service provider.
            using (new Dialogs(form => { Dialogs.Press("添加")(form); Dialogs.Press("确定")(form); }))
                ((UITypeEditor)design.GetEditor(typeof(UITypeEditor))).EditValue(new Context(cell.SelectedObject, design), null, "");

            // ComopentCollection is keyed by the same cell ID and holds the chart XML, which must
            // name the data source and the chart 统计图1.
            XElement chartXml = fixture.AddIn.ComopentCollection["Sheet1,6,5"];
            Assert.Contains("SJY01", chartXml.ToString());
            Assert.Contains("统计图1", chartXml.ToString());
        }

        /// <summary>What the property grid hands its editor.</summary>
        private sealed class Context : ITypeDescriptorContext
        {
            /// <summary>
            /// Gives the editor the edited object and its property, no container and no services
            /// (GetService returns null for every type), and never vetoes a change.
            /// </summary>
            public Context(object instance, PropertyDescriptor property) { Instance = instance; PropertyDescriptor = property; }
            public IContainer Container { get { return null; } }
            public object Instance { get; }
            public PropertyDescriptor PropertyDescriptor { get; }
            public void OnComponentChanged() { }
            public bool OnComponentChanging() { return true; }
            public object GetService(Type serviceType) { return null; }
        }

        [Fact]
        public void ReportInfoWritesTheParameterFileWithANewReportIdThenStartsExcel()
        {
            // The file's text is kept, so the finally block can restore it whether the assertions
            // pass or fail.
            string shipped = System.IO.File.ReadAllText(ThisAddIn.InitParameterPath);
            try
            {
                // EXCEL.exe is not on this machine: the start after the file is written fails
                Assert.Throws<Win32Exception>(() => new ReportInfo().InitParameter("XT02", "", "127.0.0.1", "ReportService", "8731",
                    "127.0.0.1:8732", "report", "report", "SJY02"));
                XElement written = XElement.Load(ThisAddIn.InitParameterPath);
                // Each argument except the empty second one must land in its element, in order:
                // "XT02" in XTID through "SJY02" in DataSource.
                Assert.Equal(new[] { "XT02", "127.0.0.1", "ReportService", "8731", "127.0.0.1:8732", "report", "report", "SJY02" },
                    new[] { "XTID", "ServeIP", "ServeID", "ServePort", "FtpIP", "FtpUser", "FtpPwd", "DataSource" }.Select(n => written.Element(n).Value));
                // BBID is newly made, and must contain the current year.
                Assert.Contains(DateTime.Now.Year.ToString(), written.Element("BBID").Value);
            }
            finally
            {
                System.IO.File.WriteAllText(ThisAddIn.InitParameterPath, shipped);
            }
        }

        [Fact]
        public void ReportInfoRefusesAReportTheServerDoesNotHold()
        {
            using (Dialogs dialogs = new Dialogs())
            {
                // OpenReport returns an empty string for a report the server lacks and shows the
                // ID error message.
                Assert.Equal("", new ReportInfo().OpenReport("BB0404"));
                Assert.Contains(": 报表ID出错，请选择其他报表", dialogs.Texts);
            }
        }
    }
}
