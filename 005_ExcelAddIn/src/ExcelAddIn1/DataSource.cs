/*
 * Holds one data source's report settings as plain get/set properties over private fields, plus
 * its list of DataSourceAttribute entries. ImportXml.SavaReportInfo reads every property and the
 * list to write one SJYInfo element. DateSourceSelector keeps the instances returned by
 * LoadDataSource.GetCustomSjy. No property checks the value it is given.
 */
using System.Collections.Generic;

namespace ExcelAddIn1
{
    public class DataSource
    {
        /// <summary>
        /// Starts as an empty list so a fresh instance can be iterated at once. The setter can
        /// replace it, including with null.
        /// </summary>
        private List<DataSourceAttribute> dsAttributes = new List<DataSourceAttribute>();

        /// <summary>
        /// 数据源ID
        /// </summary>
        string sjy_id;
        public string SJY_ID
        {
            get { return sjy_id; }
            set { sjy_id = value; }
        }

        /// <summary>
        /// 数据源名称
        /// </summary>
        string sjymc;
        public string SJYMC
        {
            get { return sjymc; }
            set { sjymc = value; }
        }

        /// <summary>
        /// 序号
        /// </summary>
        int xh;
        public int XH
        {
            get { return xh; }
            set { xh = value; }
        }

        /// <summary>
        /// 查询占用行数
        /// </summary>
        int cxzyhs;
        public int CXZYHS
        {
            get { return cxzyhs; }
            set { cxzyhs = value; }
        }

        /// <summary>
        /// 包含表下
        /// </summary>
        bool bhbx;
        /// <summary>
        /// ImportXml writes this as 是 for true and 否 for false.
        /// </summary>
        public bool BHBX
        {
            get { return bhbx; }
            set { bhbx = value; }
        }

        /// <summary>
        /// 分页标记
        /// </summary>
        char fybj;
        /// <summary>
        /// Char properties default to '\0' when never set. ImportXml writes that as empty text
        /// instead of a NUL character.
        /// </summary>
        public char FYBJ
        {
            get { return fybj; }
            set { fybj = value; }
        }

        /// <summary>
        /// 表单最大行数
        /// </summary>
        int bdzdhs;
        public int BDZDHS
        {
            get { return bdzdhs; }
            set { bdzdhs = value; }
        }

        /// <summary>
        /// 表单最大列数
        /// </summary>
        int bdzdls;
        public int BDZDLS
        {
            get { return bdzdls; }
            set { bdzdls = value; }
        }

        /// <summary>
        /// 数据源用途
        /// </summary>
        char sjy_yt;
        public char SJY_YT
        {
            get { return sjy_yt; }
            set { sjy_yt = value; }
        }

        /// <summary>
        /// 起始位置
        /// </summary>
        string qswz;
        /// <summary>
        /// A null string here is also written as empty text by ImportXml.
        /// </summary>
        public string QSWZ
        {
            get { return qswz; }
            set { qswz = value; }
        }

        /// <summary>
        /// 扩充方向
        /// </summary>
        char kcfx;
        public char KCFX
        {
            get { return kcfx; }
            set { kcfx = value; }
        }

        /// <summary>
        /// 数据源的属性
        /// </summary>
        public List<DataSourceAttribute> DsAttributes
        {
            get { return dsAttributes; }
            set { dsAttributes = value; }
        }
    }
}
