/*
 * Drives the Excel add-in through its ribbon controls, task panes and attribute editor the way a
 * user would. It then checks what each job leaves in the sheet, in the add-in's cell attribute
 * collection and in the report model. Every test begins with fixture.NewReport() and runs on the
 * one fixture of the "add-in" collection. Modal dialogs a job opens are caught by a Dialogs scope,
 * and most tests assert its Texts to prove no message was shown. Cell attributes are found by the
 * ID the add-in keys them on: sheet name, row and column joined by commas.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ExcelAddIn1.单元格属性类;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    /// <summary>
    /// Joins the "add-in" collection, so xUnit runs these tests one after another on a single
    /// shared AddInFixture instead of in parallel.
    /// </summary>
    [Collection("add-in")]
    public class JobTests
    {
        private readonly AddInFixture fixture;

        public JobTests(AddInFixture fixture)
        {
            this.fixture = fixture;
        }

        /// <summary>
        /// Builds the same "sheet,row,column" ID the add-in stores on each CellsAttribute and
        /// returns every attribute carrying it. For example, B2 on Sheet1 gives "Sheet1,2,2". An
        /// empty array means the cell has none, and more than one makes the callers' Single() fail.
        /// </summary>
        private CellsAttribute[] Attributes(string address)
        {
            Excel.Range cell = fixture.Sheet.get_Range(address);
            string id = fixture.Sheet.Name + "," + cell.Row + "," + cell.Column;
            return fixture.AddIn.vCellsAttributeCollection.Cast<CellsAttribute>().Where(a => a.ID == id).ToArray();
        }

        [Fact]
        public void NewReportMakesThePanesWithTheServersDataSources()
        {
            // NewReport returns the dialogs caught while the report was made, so empty Texts means
            // creating it raised no message box.
            Dialogs dialogs = fixture.NewReport();
            Assert.Empty(dialogs.Texts);
            Assert.True(fixture.AddIn.vDataSourceCustomTaskPane.Visible);
            Assert.True(fixture.AddIn.vAttributeCustomTaskPane.Visible);
            // The tree's first root is the report, and its children are the data sources it was
            // given; the first of them lists its three fields.
            TreeNode root = fixture.AddIn.vDataUserControl.treeViewRep.Nodes[0];
            Assert.Equal("新建报表", root.Text);
            Assert.Equal(new[] { "产品销售", "部门人员" }, root.Nodes.Cast<TreeNode>().Select(n => n.Text));
            Assert.Equal(new[] { "产品名称", "销售数量", "销售金额" }, root.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
        }

        [Fact]
        public void ModifyingTheReportRootLeavesTheDataSourcesAndTheTree()
        {
            fixture.NewReport();
            DataSourceControl pane = fixture.AddIn.vDataUserControl;
            // The root node is selected, so toolStripMody is pressed with the report selected
            // rather than a data source.
            pane.treeViewRep.SelectedNode = pane.treeViewRep.Nodes[0];
            using (Dialogs dialogs = new Dialogs())
            {
                ((ToolStripButton)AddInFixture.Field(pane, "toolStripMody")).PerformClick();
                // A drop right after the modify shows the data sources still work as drag sources
                // without raising a message.
                fixture.Drop("产品销售", "产品名称", "B2");
                Assert.Empty(dialogs.Texts);
            }
            // Both the report's DataSources (by SJYMC) and the tree must still hold the two
            // sources in their first order.
            Assert.Equal(new[] { "产品销售", "部门人员" }, pane.Rep.DataSources.Select(d => d.SJYMC));
            Assert.Equal(new[] { "产品销售", "部门人员" }, pane.treeViewRep.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
        }

        [Fact]
        public void TheRibbonsReportIconPlacesThePictureAndRecordsItAsTheReportIcon()
        {
            fixture.NewReport();
            // the dialog opens on the add-in's picture folder: with a picture of an earlier run in it, Mono's file
            // dialog draws thumbnails, and pressing Open while it does never returns
            string folder = Path.Combine(fixture.Excel.Path, "报表图片资源");
            if (Directory.Exists(folder))
                Directory.Delete(folder, true);
            // A blank 16x16 PNG is written to the run folder so the file dialog can be answered
            // with a known path.
            string picture = Path.Combine(fixture.RunDir, "icon.png");
            using (Bitmap image = new Bitmap(16, 16))
                image.Save(picture, ImageFormat.Png);
            fixture.Select("B2");
            int shapes = fixture.Sheet.Shapes.Count;
            // Dialogs.Choose answers the file dialog with the picture's path; exactly one dialog
            // text is expected from the whole click.
            Dialogs dialogs = fixture.Click("BtnInsertIcon", Dialogs.Choose(picture));
            // SetTuBiao is read after the click: it must equal the ID written on B2 and the prefix
            // of the copied picture's file name.
            string icon = fixture.AddIn.report.SetTuBiao;
            Assert.Single(dialogs.Texts);
            Assert.Equal(shapes + 1, fixture.Sheet.Shapes.Count);
            Assert.Equal(icon, fixture.Sheet.get_Range("B2").ID);
            // The picture is expected to be copied into 报表图片资源 under the Excel application's Path
            // as "<icon>-icon.png".
            Assert.True(File.Exists(Path.Combine(fixture.Excel.Path, "报表图片资源", icon + "-" + Path.GetFileName(picture))));
        }

        /// <summary>Chooses 部门人员 in the data source selector.</summary>
        private static void ChooseTheSecondDataSource(Form form)
        {
            // The selection is cleared before row 1 is selected, so row 1 is the only selected row
            // when 确定 is pressed.
            DataGridView grid = ((DateSourceSelector)form).DSDataGridView;
            grid.ClearSelection();
            grid.Rows[1].Selected = true;
            Dialogs.Press("确定")(form);
        }

        [Fact]
        public void ADataSourceTheReportHoldsIsNotAddedAgain()
        {
            fixture.NewReport();
            // Row 1 is 部门人员, which NewReport already added. So the count stays at 2, and a dialog
            // text must name it as already existing.
            Dialogs dialogs = fixture.Click("addDataSourcebutton", ChooseTheSecondDataSource);
            Assert.Equal(2, fixture.AddIn.vDataUserControl.Rep.DataSources.Count);
            Assert.Contains(dialogs.Texts, t => t.Contains("1个数据源已经存在") && t.Contains("部门人员"));
        }

        [Fact]
        public void ADataSourceIsDeletedAndAddedBack()
        {
            fixture.NewReport();
            DataSourceControl pane = fixture.AddIn.vDataUserControl;
            // The second child, 部门人员, is selected, so button2 acts on it; afterwards only 产品销售 is
            // left in the report and in the tree.
            pane.treeViewRep.SelectedNode = pane.treeViewRep.Nodes[0].Nodes[1];
            fixture.Click("button2");
            Assert.Equal(new[] { "产品销售" }, pane.Rep.DataSources.Select(d => d.SJYMC));
            Assert.Single(pane.treeViewRep.Nodes[0].Nodes);

            // Adding the same source back through the selector places it after 产品销售, as in a new
            // report.
            fixture.Click("addDataSourcebutton", ChooseTheSecondDataSource);
            Assert.Equal(new[] { "产品销售", "部门人员" }, pane.treeViewRep.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
        }

        /// <summary>
        /// Each row gives the mode toggle, the vertical mapping toggle, the cell the field should
        /// end in, the drop cell, and the cell expected to hold a title (null for none). In
        /// NewDataSource mode both drops on B2 leave the field in B2 with no title. In DragOverlay
        /// mode the title 销售数量 stays in B2 and the field lands below it in B3, or to its right in
        /// C2 when vertical mapping is on.
        /// </summary>
        [Theory]
        [InlineData("NewDataSource", false, "B2", "B2", null)]
        [InlineData("DragOverlay", false, "B3", "B2", "B2")]
        [InlineData("DragOverlay", true, "C2", "B2", "B2")]
        public void AFieldDroppedOnACellHoldingAFieldTakesItsPlace(string mode, bool vertical, string fieldCell, string dropCell, string titleCell)
        {
            fixture.NewReport();
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Check(mode, true);
                fixture.Check("TbtnVertMapping", vertical);
                fixture.Drop("产品销售", "产品名称", dropCell);
                fixture.Drop("产品销售", "销售数量", dropCell);
                Assert.Empty(dialogs.Texts);
            }

            // The second drop replaces the first, so the field cell reads "~XSSL" and carries a
            // single type "1" attribute for SJY01.XSSL.
            Assert.Equal("~XSSL", (string)fixture.Sheet.get_Range(fieldCell).Value2);
            CellsAttribute field = Attributes(fieldCell).Single();
            Assert.Equal("1", field.Type);
            Assert.Equal("SJY01.XSSL", field.DataSourceField);
            if (titleCell != null)
            {
                Assert.Equal("销售数量", (string)fixture.Sheet.get_Range(titleCell).Value2);
                // Title cells carry a type "0" attribute.
                Assert.Equal("0", Attributes(titleCell).Single().Type);
            }
            // IsDrap must be false once the drops end, so no drag is left pending.
            Assert.False(fixture.AddIn.vDataUserControl.IsDrap);
        }

        [Fact]
        public void TheAttributeEditorAndRibbonMakeAGridAreaWithItsParts()
        {
            fixture.NewReport();
            AttributeEditor editor = fixture.Editor;
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Check("NewDataSource", true);
                fixture.Check("TbtnVertMapping", false);
                // A5:C8 becomes a 4-row by 3-column GridArea on 产品销售 through the cell grid's 编辑类型
                // and 数据源 properties. Its ID is then anchored at row 5, column 1.
                fixture.Select("A5:C8");
                AddInFixture.SetProperty(fixture.CellGrid, "编辑类型", "GridArea");
                AddInFixture.SetProperty(fixture.CellGrid, "数据源", "产品销售");
                // Rows 5-6 are marked as the head, row 7 as the fields and row 8 as the foot, and
                // the freeze field is taken from A7. With A5 selected, FillWay and AutoFill are
                // clicked.
                fixture.Select("A5:C6");
                fixture.Control("SetHead").PerformClick();
                fixture.Drop("产品销售", "产品名称", "A7");
                fixture.Drop("产品销售", "销售数量", "B7");
                fixture.Select("A7:C7");
                fixture.Control("SetFiled").PerformClick();
                fixture.Select("A8:C8");
                fixture.Control("SetFoot").PerformClick();
                fixture.Select("A7");
                fixture.Control("SetFerrze").PerformClick();
                fixture.Select("A5");
                fixture.Control("FillWay").PerformClick();
                fixture.Control("AutoFill").PerformClick();
                // Any dialog shown along the way must be a success message, that is, contain 成功.
                Assert.DoesNotContain(dialogs.Texts, t => !t.Contains("成功"));
            }

            GridArea area = editor.vGridAreaCollection.Cast<GridArea>().Single();
            Assert.Equal(fixture.Sheet.Name + ",5,1", area.ID);
            Assert.Equal(new[] { 4, 3 }, new[] { area.Hangcount, area.Liecount });
            Assert.Equal("SJY01", area.DatasourceID);
            // The head starts at row 5 and spans 2 rows, the fields sit on row 7 and the foot on
            // row 8, matching the selections above.
            Assert.Equal(new[] { 5, 2 }, new[] { area.ComplexHead.Starthang, area.ComplexHead.Hangcount });
            Assert.Equal(new[] { 7, 1 }, new[] { area.Fields.Starthang, area.Fields.Hangcount });
            Assert.Equal(8, area.Foot.Starthang);
            Assert.Equal("SJY01.CPMC", area.FreezeFields);
            // Clicking FillWay gives "H". In SheetJobTests an area whose FillWay is not clicked
            // saves "V".
            Assert.Equal("H", area.Fillway);
            Assert.True(area.Autofill);
            // The area's anchor cell A5 carries a type "4" attribute.
            Assert.Equal("4", Attributes("A5").Single().Type);

            // the editor shows them back on the ribbon when the area is selected again
            using (new Dialogs())
            {
                // Selecting D1, outside the area, must leave FillWay unchecked; Checked is read
                // through dynamic because Control's return type does not expose it.
                fixture.Select("D1");
                Assert.False(((dynamic)fixture.Control("FillWay")).Checked);
                fixture.Select("A5");
            }
            // Selecting A5 again must check both toggles from the stored area.
            Assert.True(((dynamic)fixture.Control("FillWay")).Checked);
            Assert.True(((dynamic)fixture.Control("AutoFill")).Checked);
        }

        [Fact]
        public void TheDiagonalHeadersDrawTheirLinesAndLabels()
        {
            fixture.NewReport();
            int before = fixture.Sheet.Shapes.Count;
            // Bntercha on B2:C3 must add 3 shapes and merge the range; BntSancha on E2:F4 then
            // adds 5 more, giving before + 8.
            fixture.Select("B2:C3");
            fixture.Control("Bntercha").PerformClick();
            Assert.Equal(before + 3, fixture.Sheet.Shapes.Count);
            Assert.True((bool)fixture.Sheet.get_Range("B2").MergeCells);
            fixture.Select("E2:F4");
            fixture.Control("BntSancha").PerformClick();
            Assert.Equal(before + 8, fixture.Sheet.Shapes.Count);
        }

        [Fact]
        public void AChartInsertedFromTheSelectionTakesItsTitleFromTheEditor()
        {
            fixture.NewReport();
            fixture.Sheet.get_Range("A1").Value2 = 1;
            fixture.Sheet.get_Range("A2").Value2 = 2;
            fixture.Select("A1:A2");
            using (Dialogs dialogs = new Dialogs())
            {
                fixture.Control("BtnChart").PerformClick();
                // The chart's title is set through the report grid's 图表标题 property right after
                // insertion.
                AddInFixture.SetProperty(fixture.ReportGrid, "图表标题", "销量");
                Assert.Empty(dialogs.Texts);
            }
            // The chart just inserted is the workbook's active chart. Its name must be the last
            // entry in LstChartAttr, and its source must be the selected A1:A2.
            Excel.Chart chart = fixture.Excel.ActiveWorkbook.ActiveChart;
            Assert.Equal(chart.Name, fixture.Ribbon.LstChartAttr.Last().Name);
            Assert.Equal("A1:A2", chart.SourceData.get_Address(false, false));
            Assert.Equal("销量", chart.ChartTitle.Text);
        }

        [Fact]
        public void DeleteFieldClearsTheSelectedFieldsAndTheirAttributes()
        {
            fixture.NewReport();
            using (new Dialogs())
            {
                fixture.Check("DragOverlay", false);
                fixture.Check("NewDataSource", true);
                fixture.Check("TbtnVertMapping", false);
                fixture.Drop("产品销售", "产品名称", "B2");
                fixture.Drop("产品销售", "销售数量", "C2");
                fixture.Select("B2");
                fixture.Control("BtnDelFeild").PerformClick();
            }
            // Value2 of an emptied cell can be null, so "?? \"\"" makes null and the empty string
            // compare equal.
            Assert.Equal("", (string)fixture.Sheet.get_Range("B2").Value2 ?? "");
            Assert.Empty(Attributes("B2"));
            // Deleting B2 must leave C2's field attribute untouched.
            Assert.Equal("SJY01.XSSL", Attributes("C2").Single().DataSourceField);
        }

    }
}
