/*
 * Data holders for a report sheet's tab pages and grid areas. Each keeps its content as lists of
 * PublicUnit Row objects, and a GridElement splits its rows into a complex header, field rows and
 * a footer.
 */
using System.Collections.Generic;
using SchemalAnalyze.PublicUnit;

namespace SchemalAnalyze.BaseUnit
{
    /// <summary>
    /// 表单中的分页
    /// </summary>
    public class RepTabPage
    {
        public List<Row> Rows = new List<Row>();
    }

    /// <summary>
    /// 表格区域（GridArea）：复杂表头、字段行、表尾
    /// </summary>
    public class GridElement
    {
        public enum Way
        {
            Vertical,
            Horizontal
        }

        public string SJY_ID;
        public Way FillWay = Way.Vertical;
        public bool AutoFill;
        public int BodyRowCount;
        public List<Row> ComplexHead = new List<Row>();
        public List<Row> Fields = new List<Row>();
        public List<Row> Foot = new List<Row>();
        public string FreezeFields = "";
    }
}
