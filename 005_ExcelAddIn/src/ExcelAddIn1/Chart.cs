/*
 * Holds four settable values for a chart placed on a cell: an ID string, an integer position, a
 * type string and a data source field name. Nothing is checked, and ChartCollection looks charts
 * up by ID.
 */
namespace ExcelAddIn1
{
    /// <summary>
    /// 单元格上的统计图组件
    /// </summary>
    public class Chart
    {
        private string id;
        private int currentHang;
        private string type;
        private string dataSourceField;

        public string ID
        {
            get { return id; }
            set { id = value; }
        }

        public int CurrentHang
        {
            get { return currentHang; }
            set { currentHang = value; }
        }

        public string Type
        {
            get { return type; }
            set { type = value; }
        }

        public string DataSourceField
        {
            get { return dataSourceField; }
            set { dataSourceField = value; }
        }
    }
}
