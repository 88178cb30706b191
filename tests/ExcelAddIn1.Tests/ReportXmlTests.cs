/*
 * Checks the report XML that the ribbon's Save builds by parsing it back with AnalyzeUnit and
 * comparing the resulting table, rows and cells with the sheet that was saved. It also round-trips
 * two helpers: border weights through LineWeightToInt and SetBorderWeight, and line breaks through
 * WrapText and WrapTextToExcel. Attributes are put straight into the add-in's collection with the
 * "sheet,row,column" IDs the add-in uses, so no panes or drags are needed.
 */
using System.Linq;
using System.Xml.Linq;
using ExcelAddIn1.单元格属性类;
using SchemalAnalyze;
using SchemalAnalyze.PublicUnit;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1.Tests
{
    [Collection("add-in")]
    public class ReportXmlTests
    {
        private readonly AddInFixture fixture;

        public ReportXmlTests(AddInFixture fixture)
        {
            this.fixture = fixture;
        }

        /// <summary>
        /// Registers an attribute without the UI. Type "0" is read back as a text cell and type "1"
        /// with a field such as "SJY01.SL" as a data source cell.
        /// </summary>
        private void Attribute(Excel.Worksheet sheet, int row, int col, string type, string field = null)
        {
            fixture.AddIn.vCellsAttributeCollection.Add(new CellsAttribute
            {
                ID = sheet.Name + "," + row + "," + col, CurrentHang = row, CurrentLie = col, Type = type, DataSourceField = field
            });
        }

        [Fact]
        public void TheReleaseXmlTheRibbonSavesIsReadBackCellByCell()
        {
            Excel.Worksheet sheet = fixture.NewSheet();
            sheet.Cells[1, 1].Value2 = "月报";
            sheet.get_Range("A1", "C1").Merge();
            sheet.Cells[2, 1].Value2 = "数量";
            sheet.Cells[2, 2].Value2 = "~SL";
            sheet.Cells[2, 3].Formula = "=1+2";
            sheet.Cells[2, 1].ColumnWidth = 20;
            Attribute(sheet, 1, 1, "0");
            Attribute(sheet, 2, 1, "0");
            Attribute(sheet, 2, 2, "1", "SJY01.SL");

            XElement xml;
            using (Dialogs dialogs = new Dialogs())
            {
                // Save is invoked by name through AddInFixture.Call and returns the XElement it
                // built.
                xml = (XElement)AddInFixture.Call(fixture.Ribbon, "Save");
                Assert.Empty(dialogs.Texts);
            }
            AnalyzeUnit analyze = new AnalyzeUnit();
            // DoWork parses the XML text; the new sheet must yield a single table captioned with
            // its name.
            analyze.DoWork(xml.ToString());

            SingleTable table = analyze.MultiTable.Single();
            Assert.Equal(sheet.Name, table.Caption);
            Assert.Equal(3, table.ColCount);
            // The column width of 20 set on A2 comes back as Pound 20 on the first column.
            Assert.Equal(20f, table.Columns[0].Pound);
            Assert.Equal(2, table.Rows.Count);
            Cell title = table.Rows[0].Cells[0];
            // The merge of A1:C1 gives the first cell a ColSpan of 3, while the covered cell B1
            // has no entityDesc.
            Assert.Equal(3, title.ColSpan);
            Assert.Equal(PublicClass.EntityType.Text, title.entityDesc.EntityType);
            Assert.Equal("月报", title.entityDesc.Value);
            Assert.Null(table.Rows[0].Cells[1].entityDesc);
            Assert.Equal(1, table.Rows[1].RowIndex);
            Cell field = table.Rows[1].Cells[1];
            Assert.Equal(1, field.ColumnIndex);
            // The cell "~SL" with attribute SJY01.SL is split into SJYID "SJY01" and FieldName
            // "SL".
            Assert.Equal(PublicClass.EntityType.DataSource, field.entityDesc.EntityType);
            Assert.Equal("SJY01", field.entityDesc.SJYID);
            Assert.Equal("SL", field.entityDesc.FieldName);
            // Formulas are carried as their text, not their value.
            Assert.Equal("=1+2", table.Rows[1].Cells[2].Formula);
        }

        [Fact]
        public void ASheetStartingBelowAndRightOfA1IsSavedToItsLastCell()
        {
            // Content starts at B2 and ends at C3, yet the table runs from A1. That gives 3 rows
            // by 3 columns, with 合计 at row index 2, column 2.
            Excel.Worksheet sheet = fixture.NewSheet();
            sheet.Cells[2, 2].Value2 = "月报";
            sheet.Cells[3, 3].Value2 = "合计";
            Attribute(sheet, 2, 2, "0");
            Attribute(sheet, 3, 3, "0");

            XElement xml;
            using (new Dialogs())
                xml = (XElement)AddInFixture.Call(fixture.Ribbon, "Save");
            AnalyzeUnit analyze = new AnalyzeUnit();
            analyze.DoWork(xml.ToString());

            SingleTable table = analyze.MultiTable.Single();
            Assert.Equal(new[] { 3, 3 }, new[] { table.Rows.Count, table.ColCount });
            Assert.Equal("合计", table.Rows[2].Cells[2].entityDesc.Value);
        }

        [Fact]
        public void EachBorderWeightSurvivesLineWeightToIntAndBack()
        {
            // GetUninitializedObject creates the reader without running its constructor; only its
            // SetBorderWeight method is called.
            OpenXMLReport reader = (OpenXMLReport)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(OpenXMLReport));
            foreach (Excel.XlBorderWeight w in new[] { Excel.XlBorderWeight.xlThin, Excel.XlBorderWeight.xlMedium, Excel.XlBorderWeight.xlThick, Excel.XlBorderWeight.xlHairline })
            {
                // LineWeightToInt takes the enum's name, such as "xlThin". SetBorderWeight must
                // map the level it returns back to the same weight for each of the four weights.
                string level = fixture.Ribbon.LineWeightToInt(w.ToString());
                Assert.Equal(w, (Excel.XlBorderWeight)AddInFixture.Call(reader, "SetBorderWeight", level));
            }
        }

        [Fact]
        public void LineBreaksInCellTextSurviveWrapTextAndBack()
        {
            // The text mixes \n and \r\n. WrapText must leave no \n, and WrapTextToExcel must
            // restore both break forms exactly.
            string text = "第一行\n第二行\r\n第三行";
            string saved = GongNengHanshu.WrapText(text);
            Assert.DoesNotContain("\n", saved);
            Assert.Equal(text, GongNengHanshu.WrapTextToExcel(saved));
            // A path holding backslash-n and backslash-t as plain character pairs must pass
            // through WrapTextToExcel unchanged.
            Assert.Equal("C:\\new\\table", GongNengHanshu.WrapTextToExcel("C:\\new\\table"));
        }
    }
}
