/*
 * Parses report release XML into MultiTable, one SingleTable per Table element under the root's
 * Tables element. DoWork sets up columns and hands the Row elements to ReadRows. ReadRows builds
 * the cells, classifying each cell's Data with ReadEntity and reading any GridArea with ReadGrid.
 * ReadGrid calls ReadRows again for its head, field and foot sections, so rows nest. Missing or
 * unparsable numbers fall back to defaults through ToInt and ToFloat, and a missing Tables element
 * leaves an empty list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using SchemalAnalyze.BaseUnit;
using SchemalAnalyze.PublicUnit;

namespace SchemalAnalyze
{
    /// <summary>
    /// 解析报表发布组件XML（ReportRelease），得到各表单的行、单元格和表格区域
    /// </summary>
    public class AnalyzeUnit
    {
        public List<SingleTable> MultiTable = new List<SingleTable>();

        /// <summary>
        /// 新建表单的默认列宽
        /// </summary>
        private const float DefaultColumnWidth = 8.38f;

        public void DoWork(string releaseXml)
        {
            // The list is replaced on every call so tables don't pile up. If XElement.Parse throws
            // on malformed XML, MultiTable is already empty.
            MultiTable = new List<SingleTable>();
            XElement root = XElement.Parse(releaseXml);
            XElement tables = root.Element("Tables");
            if (tables == null)
            {
                return;
            }
            foreach (XElement table in tables.Elements("Table"))
            {
                SingleTable single = new SingleTable();
                single.Caption = (string)table.Attribute("Caption") ?? "";
                single.ColCount = ToInt(table.Attribute("ColCount"), 0);
                // Every column starts at the default width. With ColCount missing there are no
                // columns, and the bounds check below then ignores every Column element.
                for (int i = 0; i < single.ColCount; i++)
                {
                    single.Columns.Add(new Column { Pound = DefaultColumnWidth });
                }
                foreach (XElement col in table.Elements("Column"))
                {
                    int index = ToInt(col.Attribute("index"), -1);
                    if (index >= 0 && index < single.Columns.Count)
                    {
                        // For example, ColCount 3 with a Column whose index is 1 and width is 12
                        // gives widths 8.38, 12 and 8.38. An unparsable width keeps 8.38.
                        single.Columns[index].Pound = ToFloat(col.Attribute("width"), DefaultColumnWidth);
                    }
                }
                single.Rows = ReadRows(table.Elements("Row"));
                MultiTable.Add(single);
            }
        }

        /// <summary>
        /// 读取一组行，行号和列号从0开始，相对于这组行的起点
        /// </summary>
        private List<Row> ReadRows(IEnumerable<XElement> rows)
        {
            List<Row> result = new List<Row>();
            int rowIndex = 0;
            foreach (XElement rowXml in rows)
            {
                Row row = new Row();
                // RowIndex is the row's position among its siblings, not a value read from the
                // XML.
                row.RowIndex = rowIndex++;
                // A row with no Height attribute gets height 0.
                row.Pound = ToFloat(rowXml.Attribute("Height"), 0f);
                int colIndex = 0;
                foreach (XElement cellXml in rowXml.Elements("Cell"))
                {
                    Cell cell = new Cell();
                    // ColumnIndex counts Cell elements only, so spans don't shift it. A ColSpan 2
                    // cell followed by another cell gives indexes 0 and 1.
                    cell.ColumnIndex = colIndex++;
                    cell.RowSpan = ToInt(cellXml.Attribute("RowSpan"), 1);
                    cell.ColSpan = ToInt(cellXml.Attribute("ColSpan"), 1);
                    cell.StyleId = (string)cellXml.Attribute("StyleId") ?? "";
                    // Formula stays null when absent, while StyleId becomes an empty string.
                    cell.Formula = (string)cellXml.Attribute("Formula");
                    XElement data = cellXml.Element("Data");
                    if (data != null)
                    {
                        cell.entityDesc = ReadEntity(data);
                    }
                    XElement grid = cellXml.Element("GridArea");
                    if (grid != null)
                    {
                        // A cell can carry both an entity description and a grid.
                        cell.GridView = ReadGrid(grid);
                    }
                    row.Cells.Add(cell);
                }
                result.Add(row);
            }
            return result;
        }

        /// <summary>
        /// 单元格内容：0 文本，1 数据源字段（数据源ID.字段ID），2 组件，4 表格区域；其他为空文本
        /// </summary>
        private EntityDesc ReadEntity(XElement data)
        {
            EntityDesc desc = new EntityDesc();
            string type = (string)data.Attribute("Type") ?? "";
            string value = (string)data.Attribute("value") ?? "";
            XElement component = data.Element("ComponentInfo");
            desc.Value = value;
            // The value splits at its first dot, so "ds1.name" gives SJYID "ds1" and FieldName
            // "name", and "a.b.c" gives "a" and "b.c". A type 1 value with no dot, or a type 2
            // value with no ComponentInfo, falls through to Text.
            if (type == "1" && value.Contains("."))
            {
                desc.EntityType = PublicClass.EntityType.DataSource;
                desc.SJYID = value.Substring(0, value.IndexOf('.'));
                desc.FieldName = value.Substring(value.IndexOf('.') + 1);
            }
            else if (type == "2" && component != null)
            {
                desc.EntityType = PublicClass.EntityType.Component;
                desc.EntityControl = ReadComponent(component);
            }
            else if (type == "4")
            {
                // Only the type is set here; the grid itself comes from the cell's GridArea
                // element in ReadRows.
                desc.EntityType = PublicClass.EntityType.GridArea;
            }
            else
            {
                desc.EntityType = PublicClass.EntityType.Text;
            }
            return desc;
        }

        private Component ReadComponent(XElement component)
        {
            Component control = new Component();
            control.Name = (string)component.Attribute("Name") ?? "";
            control.AssemblyName = (string)component.Attribute("AssemblyName") ?? "";
            foreach (XElement attr in component.Elements("Attribute"))
            {
                control.Attributes[(string)attr.Attribute("Name") ?? ""] = (string)attr.Attribute("Value") ?? "";
            }
            foreach (XElement map in component.Elements("MethodMap"))
            {
                Method method = new Method();
                method.MapName = (string)map.Attribute("MapMethod") ?? "";
                foreach (XElement mv in map.Elements("MethodValue"))
                {
                    // Method values keep their document order.
                    method.methodValues.Add(new MethodValue((string)mv.Attribute("Value") ?? ""));
                }
                control.MethodMaps.Add(method);
            }
            return control;
        }

        private GridElement ReadGrid(XElement grid)
        {
            GridElement view = new GridElement();
            view.SJY_ID = (string)grid.Attribute("SJY_ID") ?? "";
            // Any value other than "H", including a missing one, gives Vertical.
            view.FillWay = (string)grid.Attribute("FillWay") == "H" ? GridElement.Way.Horizontal : GridElement.Way.Vertical;
            // AutoFill is true only when the attribute is exactly "0"; a missing attribute gives
            // false.
            view.AutoFill = (string)grid.Attribute("AutoFill") == "0";
            view.BodyRowCount = ToInt(grid.Attribute("BodyRowCount"), 0);
            // Each section's rows and cells are indexed from 0, independently of the table and of
            // the other sections.
            view.ComplexHead = ReadRows(RowsOf(grid, "ComplexHead"));
            view.Fields = ReadRows(RowsOf(grid, "Fields"));
            view.Foot = ReadRows(RowsOf(grid, "Foot"));
            // Value joins the text of all descendants of FreezeFields.
            view.FreezeFields = grid.Element("FreezeFields") == null ? "" : grid.Element("FreezeFields").Value;
            return view;
        }

        private static IEnumerable<XElement> RowsOf(XElement grid, string part)
        {
            XElement e = grid.Element(part);
            // A missing section yields an empty sequence, so ReadRows returns an empty list rather
            // than null.
            return e == null ? Enumerable.Empty<XElement>() : e.Elements("Row");
        }

        private static int ToInt(XAttribute a, int def)
        {
            int v;
            return a != null && int.TryParse(a.Value, out v) ? v : def;
        }

        private static float ToFloat(XAttribute a, float def)
        {
            float v;
            // The invariant culture makes "8.5" parse as 8.5 even under a locale that uses a comma
            // as its decimal separator.
            return a != null && float.TryParse(a.Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out v) ? v : def;
        }
    }
}
