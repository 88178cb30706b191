using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

namespace ExcelAddIn1.Tests
{
    /// <summary>The chart designer of a chart component cell, and ReportInfo's refusal of a report the server lacks.</summary>
    [Collection("add-in")]
    public class SheetJobTests
    {
        private readonly AddInFixture fixture;

        public SheetJobTests(AddInFixture fixture)
        {
            this.fixture = fixture;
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
            Assert.Equal("SJY01.CPMC", Enumerable.Range(0, cell.Item.Count).Select(i => cell.Item[i]).Single(p => p.DisplayName == "数据源字段").Value);

            // the component tree's drag of 统计图 (its drag loop needs a mouse), then the sheet's selection of E6
            DataSourceControl pane = fixture.AddIn.vDataUserControl;
            TreeView components = (TreeView)pane.GetType().GetField("TvCompoent", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(pane);
            pane.SelectedNode = (DataSourceControl.TreeNodeL)components.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "统计图");
            pane.IsDrapCompoent = true;
            fixture.Select("E6");
            Assert.True(fixture.AddIn.vCellsAttributeCollection.Find(fixture.AddIn.vCellsAttributeCollection, "Sheet1,6,5").Iscomponents);

            // the 设计统计图 property's button: add a chart on the report's data source, then 确定
            PropertyDescriptor design = TypeDescriptor.GetProperties(cell.SelectedObject).Cast<PropertyDescriptor>().Single(p => p.DisplayName == "设计统计图");
            using (new Dialogs(form => { Dialogs.Press("添加")(form); Dialogs.Press("确定")(form); }))
                ((UITypeEditor)design.GetEditor(typeof(UITypeEditor))).EditValue(new Context(cell.SelectedObject, design), null, "");

            XElement chartXml = fixture.AddIn.ComopentCollection["Sheet1,6,5"];
            Assert.Contains("SJY01", chartXml.ToString());
            Assert.Contains("统计图1", chartXml.ToString());
        }

        /// <summary>What the property grid hands its editor.</summary>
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
