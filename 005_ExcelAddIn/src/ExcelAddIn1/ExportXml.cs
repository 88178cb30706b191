/*
 * Builds a Report object from a report-mapping XML string. Report-level fields come from the
 * ReportMapInfo root, and each SJYInfo entry becomes a DataSource. For every data source the code
 * asks the server for that source's data-object XML, using the DataCommunication singleton and the
 * add-in's connection settings. It turns each attribute listed there into a DataSourceAttribute
 * and fills its cell position and layout values from the mapping entry whose SXID matches. The
 * parsed document, the Report and the ArrayList are instance fields, so repeated calls on one
 * instance work on the same state.
 */
using System.Xml;
using System.Collections;
using System.Windows.Forms;
using DataCommunications;
using Model;
using System;

namespace ExcelAddIn1
{
    public class ExportXml
    {
        /// <summary>
        /// Holds the last loaded mapping XML. LoadReportInfo reloads it only when given a non-empty
        /// string, so an empty argument reuses whatever was loaded before.
        /// </summary>
        XmlDataDocument doc = new XmlDataDocument();
        DataCommunication dc = DataCommunication.GetInstance();

        /// <summary>
        /// Collects the SXID of an attribute each time a mapping entry fails to match it, so the
        /// same SXID can be added many times, once per non-matching entry.
        /// </summary>
        ArrayList arrayList = new ArrayList();
        /// <summary>
        /// Filled in place by LoadReportInfo and returned by reference. DataSources keep growing if
        /// the method is called again on the same instance.
        /// </summary>
        internal Report report = new Report();
        /// <summary>
        /// Always returns the report, even on failure. Any exception is shown in a message box and
        /// the report comes back with whatever was filled before the error. For example, if the XML
        /// has no ReportMapInfo root, xn is null, the attribute check throws and the report is
        /// returned unchanged.
        /// </summary>
        public Report LoadReportInfo(string strReport)
        {
            if (strReport != null && strReport != "")
            {
                // Setting XmlResolver to null stops the parser from fetching external resources,
                // such as DTDs, that the string references.
                doc.XmlResolver = null;
                doc.LoadXml(strReport);
            }
            try
            {
                XmlNode xn = doc.SelectSingleNode("/ReportMapInfo");
                #region 经验
                // BB_ID is copied only when the root has attributes and one of them is named
                // BB_ID; otherwise the earlier value of report.BB_ID stays.
                if (xn.Attributes.Count != 0 && xn.Attributes["BB_ID"] != null)
                {
                    report.BB_ID = xn.Attributes["BB_ID"].Value;
                }
                XmlNode xn_bggs = doc.SelectSingleNode("/ReportMapInfo/BBGS");
                if (xn_bggs != null)
                {
                    report.BBGS = xn_bggs.InnerText;
                }
                XmlNode xn_wjm = doc.SelectSingleNode("/ReportMapInfo/WJM");
                if (xn_wjm != null)
                {
                    report.WJM = xn_wjm.InnerText;
                }
                XmlNode xn_bbmc = doc.SelectSingleNode("/ReportMapInfo/BBMC");
                if (xn_bbmc != null)
                {
                    report.BBMC = xn_bbmc.InnerText;
                }
                #endregion
                XmlNodeList xnl = doc.SelectNodes("/ReportMapInfo/SJYInfos/SJYInfo");
                // With no SJYInfo entries, the report is returned with only the header fields set
                // and no server calls made.
                if (xnl.Count == 0)
	            {
		            return report;
	            }
                foreach (XmlNode x in xnl)
                {
                    #region 数据源信息读取
                    DataSource ds = new DataSource();
                    // SJY_ID and XH are required. A missing attribute throws
                    // NullReferenceException and a non-numeric XH throws FormatException; either
                    // way the outer catch ends processing of all remaining data sources.
                    ds.SJY_ID = x.Attributes["SJY_ID"].Value;
                    ds.XH = System.Convert.ToInt32(x.Attributes["XH"].Value);
                    // Each optional child element is converted only when its text is non-empty.
                    // The element itself must exist: a missing one makes SelectSingleNode return
                    // null and the InnerText read throws.
                    if (x.SelectSingleNode("CXZYHS").InnerText != "")
                    {
                        ds.CXZYHS = System.Convert.ToInt32(x.SelectSingleNode("CXZYHS").InnerText);
                    }
                    // Any text other than exactly "否", including an empty element, sets BHBX to
                    // true; only "否" leaves it at its default.
                    if (x.SelectSingleNode("BHBX").InnerText != "否")
                    {
                        ds.BHBX = true;
                    }
                    if (x.SelectSingleNode("FYBJ").InnerText != "")
                    {
                        // Convert.ToChar on a string needs exactly one character. For example,
                        // "AB" throws FormatException, which is caught by the outer handler.
                        ds.FYBJ = System.Convert.ToChar(x.SelectSingleNode("FYBJ").InnerText);
                    }
                    if (x.SelectSingleNode("BDZDHS").InnerText != "")
                    {
                        ds.BDZDHS = System.Convert.ToInt32(x.SelectSingleNode("BDZDHS").InnerText);
                    }
                    if (x.SelectSingleNode("BDZDLS").InnerText != "")
                    {
                        ds.BDZDLS = System.Convert.ToInt32(x.SelectSingleNode("BDZDLS").InnerText);
                    }
                    if (x.SelectSingleNode("SJY_YT").InnerText != "")
                    {
                        ds.SJY_YT = System.Convert.ToChar(x.SelectSingleNode("SJY_YT").InnerText);
                    }
                    if (x.SelectSingleNode("QSWZ").InnerText != "" )
                    {
                        ds.QSWZ = x.SelectSingleNode("QSWZ").InnerText;
                    }
                    if (x.SelectSingleNode("KCFX").InnerText != "" )
                    {
                        ds.KCFX = System.Convert.ToChar(x.SelectSingleNode("KCFX").InnerText);
                    }
                    #region 根据数据源id，获取数据源信息
                    // One server round trip per data source, keyed by SJY_ID. It returns the
                    // data-object XML that holds the source's title and attribute list.
                    string strw = dc.GetDataObjectInputModel(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port,
                     Globals.ThisAddIn.XTID, ds.SJY_ID);
                    XmlDataDocument doc_dataobject = new XmlDataDocument();
                    doc_dataobject.XmlResolver = null;
                    doc_dataobject.LoadXml(strw);
                    XmlNode xn_xinxi = doc_dataobject.SelectSingleNode("/dataObject/model-info");
                    if (xn_xinxi.SelectSingleNode("title").InnerText != null)
                    {
                        ds.SJYMC = xn_xinxi.SelectSingleNode("title").InnerText;
                    }
                    // Used only to check that an attributions element exists before its children
                    // are read below.
                    XmlNodeList doc_dataobjectxnl = doc_dataobject.GetElementsByTagName("attributions");
                    #endregion
                    XmlNode xn1 = x.SelectSingleNode("EXCELMapInfos");
                    xn1.SelectNodes("CellAndFiledMap");
                    #region 数据源属性信息
                    if (doc_dataobjectxnl.Count != 0)
                    {
                        // Only the first /dataObject/attributions element is read, even if several
                        // exist.
                        XmlNodeList xnl2 = doc_dataobject.SelectSingleNode("/dataObject/attributions").ChildNodes;

                        foreach (XmlNode x1 in xnl2)
                        {
                            // One DataSourceAttribute is made per attribute in the data-object
                            // XML, whether or not a mapping entry matches it. Unmatched ones keep
                            // only MC and SXID.
                            DataSourceAttribute dsa = new DataSourceAttribute();
                            dsa.MC = x1.Attributes["MC"].Value;
                            dsa.SXID = x1.Attributes["SXID"].Value;
                            #region 数据源对应属性信息
                            // Scans every mapping entry under EXCELMapInfos for this attribute. If
                            // several share its SXID, later entries overwrite the values set by
                            // earlier ones.
                            foreach (XmlNode x2 in xn1)
                            {
                                if (x2.Attributes["SXID"].Value != x1.Attributes["SXID"].Value)//数据源中属性与此属性不匹配跳出此次循环
                                {
                                    arrayList.Add(x1.Attributes["SXID"].Value);
                                    continue;
                                }
                                // A conversion error here is shown and the scan moves on to the
                                // next entry. The attribute is still added, with the fields that
                                // were set before the failure.
                                try
                                {
                                    
                                    dsa.SXID = x2.Attributes["SXID"].Value;
                                    // WeiZhi is recreated for each matching entry, so its row and
                                    // column come only from the last match. KSHH becomes hang and
                                    // DYLH becomes lie; for example, KSHH "3" and DYLH "5" give
                                    // hang 3 and lie 5.
                                    dsa.WeiZhi = new DataSourceAttribute.CalssWeiZhi();
                                    if (x2.SelectSingleNode("SJLX").InnerText != "")
                                    {
                                        dsa.SJLX = x2.SelectSingleNode("SJLX").InnerText;
                                    }
                                    if (x2.SelectSingleNode("KSHH").InnerText != "")
                                    {
                                        dsa.KSHH = System.Convert.ToInt32(x2.SelectSingleNode("KSHH").InnerText);
                                        dsa.WeiZhi.hang = (Int32)dsa.KSHH;
                                    }
                                    if (x2.SelectSingleNode("DYLH").InnerText != "")
                                    {
                                        dsa.DYLH = System.Convert.ToInt32(x2.SelectSingleNode("DYLH").InnerText);
                                        dsa.WeiZhi.lie = (Int32)dsa.DYLH;
                                    }
                                    if (x2.SelectSingleNode("BDMC").InnerText != "")
                                    {
                                        dsa.BDMC = x2.SelectSingleNode("BDMC").InnerText;
                                    }
                                    if (x2.SelectSingleNode("KYLS").InnerText != "")
                                    {
                                        dsa.KYLS = System.Convert.ToInt32(x2.SelectSingleNode("KYLS").InnerText);
                                    }
                                    if (x2.SelectSingleNode("KYHS").InnerText != "")
                                    {
                                        dsa.KYHS = System.Convert.ToInt32(x2.SelectSingleNode("KYHS").InnerText);
                                    }
                                    if (x2.SelectSingleNode("ZDHBXLSJY").InnerText != "")
                                    {
                                        dsa.ZDHBXLSJYJ = x2.SelectSingleNode("ZDHBXLSJY").InnerText;
                                    }
                                    if (x2.SelectSingleNode("ZDHBFX").InnerText != "")
                                    {
                                        dsa.ZDHBFX = System.Convert.ToChar(x2.SelectSingleNode("ZDHBFX").InnerText);
                                    }
                                }
                                catch (Exception ex)
                                {
                                    MessageBox.Show(ex.Message);
                                }
                            }
                            #endregion
                            ds.DsAttributes.Add(dsa);
                        }
                    }
                    #endregion
                    #endregion
                    // The data source is added only after all its attributes are read. An
                    // exception earlier in this loop skips adding it and every later source.
                    report.DataSources.Add(ds);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return report;
        }
    }
}
