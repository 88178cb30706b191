/*
 * Holds one data-source attribute as a mutable set of values: each public property only reads or
 * writes its private field, with no checks or conversions, so unset members keep the type defaults
 * (null strings, 0 integers, false, '\0' for the char).
 */
namespace ExcelAddIn1
{
    public class DataSourceAttribute
    {
        /// <summary>
        /// 属性ID
        /// </summary>
        string sxid;
        public string SXID
        {
            get { return sxid; }
            set { sxid = value; }
        }
        /// <summary>
        /// 名称
        /// </summary>
        string mc;
        public string MC
        {
            get { return mc; }
            set { mc = value; }
        }


        /// <summary>
        /// 数据类型
        /// </summary>
        string sjlx;
        public string SJLX
        {
            get { return sjlx; }
            set { sjlx = value; }
        }

        /// <summary>
        /// 年月日时
        /// </summary>
        int kshh;
        public int KSHH
        {
            get { return kshh; }
            set { kshh = value; }
        }

        /// <summary>
        /// 点云类型
        /// </summary>
        int dylh;
        public int DYLH
        {
            get { return dylh; }
            set { dylh = value; }
        }

        /// <summary>
        /// 是否添加图形界面
        /// </summary>
        bool sftx;
        public bool SFTX
        {
            get { return sftx; }
            set { sftx = value; }
        }

        /// <summary>
        /// 图形界面位置
        /// </summary>
        string txjswz;
        public string TXJSWZ
        {
            get { return txjswz; }
            set { txjswz = value; }
        }

        /// <summary>
        /// 可以横轴
        /// </summary>
        int kyhs;
        public int KYHS
        {
            get { return kyhs; }
            set { kyhs = value; }
        }

        /// <summary>
        /// 可用纵栏时间要素
        /// </summary>
        int kyls;
        public int KYLS
        {
            get { return kyls; }
            set { kyls = value; }
        }

        /// <summary>
        /// 最代表性历时间要素
        /// </summary>
        string zdhbxlsjyj;
        public string ZDHBXLSJYJ
        {
            get { return zdhbxlsjyj; }
            set { zdhbxlsjyj = value; }
        }

        /// <summary>
        /// 最代表性方向
        /// </summary>
        char zdhbfx;
        /// <summary>
        /// A single character rather than a string, so an unset value reads back as '\0', not null.
        /// </summary>
        public char ZDHBFX
        {
            get { return zdhbfx; }
            set { zdhbfx = value; }
        }

        /// <summary>
        /// 表单的名称
        /// </summary>
        string bdmc;
        public string BDMC
        {
            get { return bdmc; }
            set { bdmc = value; }
        }

        /// <summary>
        /// 操作要素所在EXCEL的位置
        /// </summary>
        public class CalssWeiZhi
        {
            /// <summary>
            /// Plain auto-properties, so a new CalssWeiZhi starts at hang 0 and lie 0 until they
            /// are assigned.
            /// </summary>
            public int hang { get; set; }
            public int lie { get; set; }
        }
        /// <summary>
        /// Stays null until a CalssWeiZhi is assigned, so callers must set WeiZhi before reading
        /// WeiZhi.hang or WeiZhi.lie, or they get a NullReferenceException.
        /// </summary>
        CalssWeiZhi weizhi;
        public CalssWeiZhi WeiZhi
        {
            get { return weizhi; }
            set { weizhi = value; }
        }
    }
}
