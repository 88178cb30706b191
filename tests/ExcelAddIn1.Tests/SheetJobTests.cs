using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    /// <summary>Jobs on the sheet (attribute editor, slanted headers, delete field, charts) and ReportInfo's opening of a server report.</summary>
    [Collection("add-in")]
    public class SheetJobTests
    {
        private readonly AddInFixture fixture;

        public SheetJobTests(AddInFixture fixture)
        {
            this.fixture = fixture;
        }

        /// <summary>A new report with the fields 产品名称 and 销售数量 dropped on B2 and C2 in the 覆盖 mode (titles in row 2, fields in row 3).</summary>
        private void NewReportWithTwoFields()
        {
            fixture.NewReport();
            dynamic vertical = fixture.Control("TbtnVertMapping");
            vertical.Checked = false;
            dynamic overlay = fixture.Control("DragOverlay");
            overlay.Checked = false;
            fixture.Click("DragOverlay");
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Drop("产品销售", "产品名称", "B2");
                fixture.Drop("产品销售", "销售数量", "C2");
                Assert.Empty(dialogs.Texts);
            }
            Assert.Equal("~XSSL", (string)fixture.Sheet.get_Range("C3").Value2);
        }

        private PropertyGridEx.PropertyGridEx Grid(string name)
        {
            object editor = fixture.AddIn.vAttributeCustomTaskPane.Control;
            return (PropertyGridEx.PropertyGridEx)editor.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(editor);
        }

        private static string Value(PropertyGridEx.PropertyGridEx grid, string label)
        {
            return Enumerable.Range(0, grid.Item.Count).Select(i => grid.Item[i]).Single(p => p.DisplayName == label).Value.ToString();
        }

        [Fact]
        public void TheAttributeEditorShowsACellAndMakesAGridAreaWithItsPartsAndFilling()
        {
            NewReportWithTwoFields();
            PropertyGridEx.PropertyGridEx cell = Grid("propertyGECell");
            fixture.Select("B3");
            Assert.Equal("SJY01.CPMC", Value(cell, "数据源字段"));

            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Select("B2:C4");
                Type editType = typeof(AttributeEditor).GetNestedType("edittype", BindingFlags.NonPublic);
                AddInFixture.SetProperty(cell, "编辑类型", Enum.Parse(editType, "GridArea"));
                AddInFixture.SetProperty(cell, "数据源", "产品销售");
                Assert.Empty(dialogs.Texts);
            }
            GridArea area = ((AttributeEditor)fixture.AddIn.vAttributeCustomTaskPane.Control).vGridAreaCollection.Cast<GridArea>().Single();
            Assert.Equal("Sheet1,2,2", area.ID);
            Assert.Equal("SJY01", area.DatasourceID);

            string[] answers = { "设置表头成功", "设置表单数据显示区成功", "设置表尾成功", "冻结列设置成功" };
            string[] buttons = { "SetHead", "SetFiled", "SetFoot", "SetFerrze" };
            string[] ranges = { "B2:C2", "B3:C3", "B4:C4", "B3" };
            for (int i = 0; i < buttons.Length; i++)
            {
                fixture.Select(ranges[i]);
                Assert.Equal(new[] { "交互信息: " + answers[i] }, fixture.Click(buttons[i]).Texts);
            }
            fixture.Select("B2");
            fixture.Click("FillWay");
            fixture.Click("AutoFill");

            Assert.Equal(new[] { 2, 3, 4 }, new[] { area.ComplexHead.Starthang, area.Fields.Starthang, area.Foot.Starthang });
            Assert.Equal("SJY01.CPMC", area.FreezeFields);
            Assert.True(fixture.Excel.ActiveWindow.FreezePanes);
            Assert.Equal("H", area.Fillway);
            Assert.True(area.Autofill);
            // the editor reads the fill way and filling back when the area's cell is selected again
            dynamic fillWay = fixture.Control("FillWay"), autoFill = fixture.Control("AutoFill");
            fixture.Select("E6");
            Assert.False(fillWay.Checked || autoFill.Checked);
            fixture.Select("B2");
            Assert.True(fillWay.Checked && autoFill.Checked);
        }

        [Theory]
        [InlineData("SpBntErcha", 3)]
        [InlineData("BntSancha", 5)]
        public void ASlantedHeaderMergesTheSelectionAndDrawsItsLinesAndTitles(string button, int shapes)
        {
            fixture.NewReport();
            fixture.Select("B2:C3");
            Dialogs dialogs = fixture.Click(button);

            Assert.Empty(dialogs.Texts);
            Assert.Equal("$B$2:$C$3", fixture.Sheet.get_Range("B2").MergeArea.Address());
            Assert.Equal(shapes, fixture.Sheet.Shapes.Count);
        }

        [Fact]
        public void DeleteFieldClearsTheSelectedFieldsAndTheirAttributes()
        {
            NewReportWithTwoFields();
            fixture.Select("B2:C3");
            Dialogs dialogs = fixture.Click("BtnDelFeild");

            Assert.Contains("交互信息: 删除字段成功", dialogs.Texts);
            foreach (string address in new[] { "B2", "C2", "B3", "C3" })
                Assert.Equal("", (string)fixture.Sheet.get_Range(address).Value2 ?? "");
            Assert.DoesNotContain(fixture.AddIn.vCellsAttributeCollection.Cast<单元格属性类.CellsAttribute>(), a => a.DataSourceField == "SJY01.XSSL" || a.ID == "Sheet1,2,2");
        }

        [Fact]
        public void AChartOfTheSelectionIsAddedAndItsPropertiesShown()
        {
            NewReportWithTwoFields();
            fixture.Select("B2:C3");
            Dialogs dialogs = fixture.Click("BtnChart");

            Assert.Empty(dialogs.Texts);
            Excel.ChartObject chart = (Excel.ChartObject)((Excel.ChartObjects)fixture.Sheet.ChartObjects(Type.Missing))[1];
            Assert.Equal("$B$2:$C$3", chart.Chart.SourceData.Address());
            Assert.Equal(chart.Chart.Name, fixture.Ribbon.LstChartAttr.Last().Name);
            Assert.Equal("Excel", Grid("propertyGridExRep").Item[0].Value.ToString());
        }

        [Fact]
        public void TheChartDesignerKeepsTheChartsOfAChartComponentCell()
        {
            NewReportWithTwoFields();
            // the component tree's drag of 统计图 (its drag loop needs a mouse), then the sheet's selection of E6
            DataSourceControl pane = fixture.AddIn.vDataUserControl;
            TreeView components = (TreeView)pane.GetType().GetField("TvCompoent", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(pane);
            pane.SelectedNode = (DataSourceControl.TreeNodeL)components.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "统计图");
            pane.IsDrapCompoent = true;
            fixture.Select("E6");
            Assert.True(fixture.AddIn.vCellsAttributeCollection.Find(fixture.AddIn.vCellsAttributeCollection, "Sheet1,6,5").Iscomponents);

            // the 设计统计图 property's button: add a chart on the report's data source, then 确定
            PropertyGridEx.PropertyGridEx grid = Grid("propertyGECell");
            PropertyDescriptor design = TypeDescriptor.GetProperties(grid.SelectedObject).Cast<PropertyDescriptor>().Single(p => p.DisplayName == "设计统计图");
            using (new Dialogs(form => { Dialogs.Press("添加")(form); Dialogs.Press("确定")(form); }))
                ((UITypeEditor)design.GetEditor(typeof(UITypeEditor))).EditValue(new Context(grid.SelectedObject, design), null, "");

            XElement chartXml = fixture.AddIn.ComopentCollection["Sheet1,6,5"];
            Assert.Contains("SJY01", chartXml.ToString());
            Assert.Contains("统计图1", chartXml.ToString());
        }

        private sealed class Context : ITypeDescriptorContext
        {
            public Context(object instance, PropertyDescriptor property) { Instance = instance; PropertyDescriptor = property; }
            public IContainer Container { get { return null; } }
            public object Instance { get; }
            public PropertyDescriptor PropertyDescriptor { get; }
            public void OnComponentChanged() { }
            public bool OnComponentChanging() { return true; }
            public object GetService(Type serviceType) { return null; }
        }

        [Fact]
        public void ReportInfoOpensAServerReportWithItsWorkbookFromFtp()
        {
            Excel.Workbook template = fixture.Excel.Workbooks.Add();
            ((Excel.Range)((Excel.Worksheet)template.ActiveSheet).Cells[2, 2]).Value2 = "销售月报";
            Directory.CreateDirectory(fixture.FtpDir);
            template.SaveAs(Path.Combine(fixture.FtpDir, "销售模板.xlsx"));
            template.Close(false);
            // the report map info names the workbook as ftp://server/user/password/file
            string ftp = XElement.Load(ThisAddIn.InitParameterPath).Element("FtpIP").Value;
            Directory.CreateDirectory(Path.Combine(fixture.DataDir, "reports"));
            new XElement("ReportMapInfo", new XAttribute("BB_ID", "BB0009"), new XElement("BBMC", "销售月报"),
                new XElement("WJM", "ftp://" + ftp + "/report/report/销售模板.xlsx")).Save(Path.Combine(fixture.DataDir, "reports", "BB0009.xml"));
            string downloaded = Path.Combine(fixture.Excel.Path, "销售模板.xlsx");
            try
            {
                using (Dialogs dialogs = new Dialogs())
                {
                    Assert.Contains("BB0009", new ReportInfo().OpenReport("BB0009"));
                    Assert.Empty(dialogs.Texts);
                }
                Assert.Equal("销售月报", fixture.AddIn.report.BBMC);
                Assert.Equal(downloaded, fixture.Excel.ActiveWorkbook.FullName);
                Assert.Equal("销售月报", (string)fixture.Sheet.get_Range("B2").Value2);
            }
            finally
            {
                File.Delete(downloaded);
            }
        }

        [Fact]
        public void ReportInfoRefusesAReportTheServerDoesNotHold()
        {
            using (Dialogs dialogs = new Dialogs())
            {
                Assert.Equal("", new ReportInfo().OpenReport("BB0404"));
                Assert.Contains(": 报表ID出错，请选择其他报表", dialogs.Texts);
            }
        }
    }
}
