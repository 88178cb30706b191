/*
 * Serializes the ribbon's style list into a Styles XML element, and records one worksheet's
 * non-default column widths into a table XML element. Both methods catch every exception, show its
 * message in a DevExpress message box and carry on. Whatever was added before the failure stays in
 * the XML.
 */
namespace ExcelAddIn1
{
    using Microsoft.Office.Tools.Ribbon;
    using System;
    using System.Runtime.ExceptionServices;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Forms;
    using System.Xml.Linq;
    using xl = Microsoft.Office.Interop.Excel;

    public partial class MyRibbon : OfficeRibbon
    {
        private XElement GetStylesXml()
        {
            XElement x = new XElement("Styles");
			try
            {
                // Each style becomes one Style element that carries its six IDs as attributes, in
                // collection order.
                foreach (Styles item in stylesCollection)
                {
                    XElement s = new XElement("Style", new XAttribute("ID", item.ID),
                        new XAttribute("BackgroundID", item.BackgroundID),
                        new XAttribute("BorderID", item.BorderID),
                        new XAttribute("FontID", item.FontID),
                        new XAttribute("ImageStyleID", item.ImageStyleID),
                        new XAttribute("TextAlignID", item.TextAlignID));
                    x.Add(s);
                }
            }
            catch(Exception ee) 
            { 
                // Returns x anyway, so the caller may get only the styles added before the
                // exception.
                DevExpress.XtraEditors.XtraMessageBox.Show(ee.Message);
            }
            return x;
        }

        private void SetColumnsWidth(int index, int count, XElement tablexml)
        {
            try
            {
                // index goes straight into the Excel Worksheets collection, which counts from 1.
                xl.Worksheet s = (xl.Worksheet)Globals.ThisAddIn.Application.Worksheets[index];
                for (int i = 1; i <= count; i++)
                {
                    var obj = ((xl.Range)s.Cells[1, i]).ColumnWidth;
                    float width = Convert.ToSingle(obj);
                    // Columns at 8.38 are skipped, because AnalyzeUnit.DoWork fills that width
                    // back in by default. For example, with count 3 and widths 8.38, 12 and 8.38,
                    // only one Column element is written, with index 1 and width 12.
                    if (width != 8.38f)
                    {
                        // Excel columns count from 1, but the stored index counts from 0, which
                        // matches AnalyzeUnit's Columns list.
                        XElement colXml = new XElement("Column", new XAttribute("index", i - 1), new XAttribute("width", width));
                        tablexml.Add(colXml);
                    }
                }
            }
            catch (Exception e)
            {
                DevExpress.XtraEditors.XtraMessageBox.Show("构造列宽信息失败" + e.Message);
            }
        }
    }
}
