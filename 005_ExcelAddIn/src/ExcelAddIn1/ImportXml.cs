/*
 * Builds the report mapping XML as a string, with one SJYInfo per entry in report.DataSources.
 * Each SJYInfo holds that source's settings and an EXCELMapInfos list with one CellAndFiledMap per
 * attribute. Null strings and unset char settings are written as empty text, so each element is
 * still present.
 */
using System;
using System.Xml.Linq;

namespace ExcelAddIn1
{
    /// <summary>
    /// 把报表对象写成报表映射信息XML（ExportXml.LoadReportInfo读取的格式）
    /// </summary>
    public class ImportXml
    {
        public string SavaReportInfo(Report report)
        {
            XElement sjyInfos = new XElement("SJYInfos");
            foreach (DataSource ds in report.DataSources)
            {
                XElement mapInfos = new XElement("EXCELMapInfos");
                foreach (DataSourceAttribute dsa in ds.DsAttributes)
                {
                    // Attributes whose WeiZhi is null get no map entry.
                    if (dsa.WeiZhi == null)
                    {
                        continue;
                    }
                    // Numeric fields are written as they are. The ZDHBXLSJY element takes its
                    // value from the ZDHBXLSJYJ property.
                    mapInfos.Add(new XElement("CellAndFiledMap", new XAttribute("SXID", dsa.SXID ?? ""),
                        new XElement("SJLX", dsa.SJLX ?? ""),
                        new XElement("KSHH", dsa.KSHH),
                        new XElement("DYLH", dsa.DYLH),
                        new XElement("BDMC", dsa.BDMC ?? ""),
                        new XElement("KYLS", dsa.KYLS),
                        new XElement("KYHS", dsa.KYHS),
                        new XElement("ZDHBXLSJY", dsa.ZDHBXLSJYJ ?? ""),
                        new XElement("ZDHBFX", CharText(dsa.ZDHBFX))));
                }
                sjyInfos.Add(new XElement("SJYInfo", new XAttribute("SJY_ID", ds.SJY_ID ?? ""), new XAttribute("XH", ds.XH),
                    new XElement("CXZYHS", ds.CXZYHS),
                    new XElement("BHBX", ds.BHBX ? "是" : "否"),
                    new XElement("FYBJ", CharText(ds.FYBJ)),
                    new XElement("BDZDHS", ds.BDZDHS),
                    new XElement("BDZDLS", ds.BDZDLS),
                    new XElement("SJY_YT", CharText(ds.SJY_YT)),
                    new XElement("QSWZ", ds.QSWZ ?? ""),
                    new XElement("KCFX", CharText(ds.KCFX)),
                    mapInfos));
            }
            // The root ReportMapInfo carries BB_ID as an attribute, then BBGS, WJM, BBMC and the
            // SJYInfos list.
            XElement root = new XElement("ReportMapInfo", new XAttribute("BB_ID", report.BB_ID ?? ""),
                new XElement("BBGS", report.BBGS ?? ""),
                new XElement("WJM", report.WJM ?? ""),
                new XElement("BBMC", report.BBMC ?? ""),
                sjyInfos);
            return root.ToString();
        }

        /// <summary>
        /// 未设置的字符属性写为空
        /// </summary>
        private static string CharText(char c)
        {
            // '\0' is the value of a char never set: a DataSource with no KCFX writes
            // <KCFX></KCFX>. Any other char is written as that single character.
            return c == '\0' ? "" : c.ToString();
        }
    }
}
