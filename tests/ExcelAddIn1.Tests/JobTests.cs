using System.Linq;
using System.Windows.Forms;
using Xunit;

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

        [Fact]
        public void NewReportMakesThePanesWithTheServersDataSources()
        {
            Dialogs dialogs = fixture.Click("NewReport");
            Assert.Empty(dialogs.Texts);
            Assert.True(fixture.AddIn.vDataSourceCustomTaskPane.Visible);
            Assert.True(fixture.AddIn.vAttributeCustomTaskPane.Visible);
            TreeNode root = fixture.AddIn.vDataUserControl.treeViewRep.Nodes[0];
            Assert.Equal("新建报表", root.Text);
            Assert.Equal(new[] { "产品销售", "部门人员" }, root.Nodes.Cast<TreeNode>().Select(n => n.Text));
            Assert.Equal(new[] { "产品名称", "销售数量", "销售金额" }, root.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
        }
    }
}
