/*
 * Holds one chart's design data as string properties plus a horizontal and a vertical Axletree.
 * ChartDesignFrom edits instances in a PropertyGrid and writes the strings and both axes to XML.
 */
using System.ComponentModel;

namespace IChart
{
    /// <summary>
    /// 统计图的设计数据（数据源、图形选择、标题、横轴和竖轴）
    /// </summary>
    public class Chart
    {
        public string TJTID { get; set; }
        public string ZJSLID { get; set; }
        public string SJY_ID { get; set; }
        public string HZID { get; set; }
        public string SZID { get; set; }
        public string HTXZ { get; set; }
        public string XSBZ { get; set; }
        public string XSTL { get; set; }
        public string TJTBT { get; set; }
        public string ZJH { get; set; }
        public string SWTX { get; set; }
        public string SJXYS { get; set; }
        public string XSSJD { get; set; }

        /// <summary>
        /// ExpandableObjectConverter lets the PropertyGrid unfold the axis into its own editable
        /// properties.
        /// </summary>
        [TypeConverter(typeof(ExpandableObjectConverter))]
        public Axletree HZInfo { get; set; }

        [TypeConverter(typeof(ExpandableObjectConverter))]
        public Axletree SZInfo { get; set; }
    }
}
