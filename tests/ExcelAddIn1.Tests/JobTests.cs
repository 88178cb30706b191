using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ExcelAddIn1.单元格属性类;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    [Collection("add-in")]
    public class JobTests
    {
        private readonly AddInFixture fixture;

        public JobTests(AddInFixture fixture)
        {
            this.fixture = fixture;
        }

        private CellsAttribute[] Attributes(string address)
        {
            Excel.Range cell = fixture.Sheet.get_Range(address);
            string id = fixture.Sheet.Name + "," + cell.Row + "," + cell.Column;
            return fixture.AddIn.vCellsAttributeCollection.Cast<CellsAttribute>().Where(a => a.ID == id).ToArray();
        }

        [Fact]
        public void NewReportMakesThePanesWithTheServersDataSources()
        {
            Dialogs dialogs = fixture.NewReport();
            Assert.Empty(dialogs.Texts);
            Assert.True(fixture.AddIn.vDataSourceCustomTaskPane.Visible);
            Assert.True(fixture.AddIn.vAttributeCustomTaskPane.Visible);
            TreeNode root = fixture.AddIn.vDataUserControl.treeViewRep.Nodes[0];
            Assert.Equal("新建报表", root.Text);
            Assert.Equal(new[] { "产品销售", "部门人员" }, root.Nodes.Cast<TreeNode>().Select(n => n.Text));
            Assert.Equal(new[] { "产品名称", "销售数量", "销售金额" }, root.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
        }

        [Fact]
        public void ADataSourceTheReportHoldsIsNotAddedAgain()
        {
            fixture.NewReport();
            Dialogs dialogs = fixture.Click("addDataSourcebutton", form =>
            {
                DataGridView grid = ((DateSourceSelector)form).DSDataGridView;
                grid.ClearSelection();
                grid.Rows[1].Selected = true;
                Dialogs.Press("确定")(form);
            });
            Assert.Equal(2, fixture.AddIn.vDataUserControl.Rep.DataSources.Count);
            Assert.Contains(dialogs.Texts, t => t.Contains("1个数据源已经存在") && t.Contains("部门人员"));
        }

        [Theory]
        [InlineData("NewDataSource", false, "B2", "B2", null)]
        [InlineData("DragOverlay", false, "B3", "B2", "B2")]
        [InlineData("DragOverlay", true, "C2", "B2", "B2")]
        public void AFieldDroppedOnACellHoldingAFieldTakesItsPlace(string mode, bool vertical, string fieldCell, string dropCell, string titleCell)
        {
            fixture.NewReport();
            using (Dialogs dialogs = new Dialogs())
            {
                RibbonChecked(mode, true);
                RibbonChecked("TbtnVertMapping", vertical);
                fixture.Drop("产品销售", "产品名称", dropCell);
                fixture.Drop("产品销售", "销售数量", dropCell);
                Assert.Empty(dialogs.Texts);
            }

            Assert.Equal("~XSSL", (string)fixture.Sheet.get_Range(fieldCell).Value2);
            CellsAttribute field = Attributes(fieldCell).Single();
            Assert.Equal("1", field.Type);
            Assert.Equal("SJY01.XSSL", field.DataSourceField);
            if (titleCell != null)
            {
                Assert.Equal("销售数量", (string)fixture.Sheet.get_Range(titleCell).Value2);
                Assert.Equal("0", Attributes(titleCell).Single().Type);
            }
            Assert.False(fixture.AddIn.vDataUserControl.IsDrap);
        }

        private void RibbonChecked(string name, bool value)
        {
            dynamic control = fixture.Control(name);
            if (control.Checked != value)
                fixture.Control(name).PerformClick();
        }
    }
}
