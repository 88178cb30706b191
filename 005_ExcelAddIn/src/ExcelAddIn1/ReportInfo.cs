/*
 * Implements IReportDesigner for the add-in. InitParameter writes connection and FTP settings into
 * the XML file at ThisAddIn.InitParameterPath and starts Excel. OpenReport fetches report XML from
 * the server and parses it into a Report that it stores on Globals.ThisAddIn. It then downloads
 * the template workbook by FTP into Excel's application folder and opens it through
 * LoadTemplateFile. The two methods share the fields report, strReportInfo, strText, savePath and
 * the workbook and sheet fields. Errors appear in message boxes and are not rethrown to the
 * caller.
 */
using System;
using System.Text;
using DataCommunications;
using System.Diagnostics;
using System.IO;
using Excel = Microsoft.Office.Tools.Excel;
using System.Reflection;
using Microsoft.Office.Interop.Excel;
using System.Windows.Forms;
using System.Xml.Linq;


namespace ExcelAddIn1
{
    public class ReportInfo : IReportDesigner
    {

        Report report;
        string strReportInfo;
        Microsoft.Office.Interop.Excel._Workbook m_objBook;
        Microsoft.Office.Interop.Excel._Worksheet m_objSheet;
        string strText;
        string savePath;
        private object missing = Missing.Value;

        #region 报表服务接口实现


        #region 新建报表
        /// <summary>
        /// Takes DateTime.Now.ToString() in the current culture and strips '-', ':' and spaces. Any
        /// other separator, such as '/', stays in the result. Two calls within the same second
        /// return the same ID.
        /// </summary>
        public string NewReport()
        {

            string strGuid = "";
            string strTime = System.DateTime.Now.ToString();
            string part = strTime.Replace("-", " ");
            string parts = part.Replace(":", " ");
            string strTimes = parts.Replace(" ", "");
            strGuid = strTimes;

            return strGuid;
        }
        #endregion

        #region 打开报表
        /// <summary>
        /// Returns the raw report XML. If the server returns null or "", it shows a message and
        /// returns that same value. Any exception, including an invalid template name, is shown and
        /// gives "".
        /// </summary>
        public string OpenReport(string BBID)
        {
            try
            {
                DataCommunication bp_DataCommunication;
                bp_DataCommunication = DataCommunication.GetInstance();
                new ImportXml();
                strReportInfo = bp_DataCommunication.GetReport(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, Globals.ThisAddIn.XTID, BBID);

                if (strReportInfo == null || strReportInfo == "")
                {
                    MessageBox.Show("报表ID出错，请选择其他报表");
                }
                else
                {
                    report = new Report();
                    report = new ExportXml().LoadReportInfo(strReportInfo);
                    // Publishes the parsed report on Globals.ThisAddIn so other add-in code can
                    // read it.
                    Globals.ThisAddIn.report = report;
                    string url = report.WJM;
                    //模版文件的全路径
                    int m = url.LastIndexOf("/");
                    // The download runs only when WJM contains a '/'. A bare name skips both the
                    // download and the template load, but the XML is still returned.
                    if (m > -1)
                    {
                        // For example, "dir/sub/t.xlsx" has its last '/' at index 7, so strText
                        // becomes "t.xlsx".
                        strText = url.Substring(m + 1);//获取文件名
                        // Rejecting invalid filename characters, ".", and ".." keeps savePath a
                        // file directly inside the application folder. The exception is caught
                        // below.
                        if (strText.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || strText == "." || strText == "..")
                        {
                            throw new Exception("模版文件名无效");
                        }

                        string userName = Globals.ThisAddIn.FtpUser;
                        string userpwd = Globals.ThisAddIn.FtpPwd;//Ftp服务器的密码
                        string ftpIp = Globals.ThisAddIn.FtpIP;//获取Ftp服务器IP
                        savePath = Globals.ThisAddIn.Application.Path + "\\" + strText;
                        Globals.ThisAddIn.savePath = savePath;
                        // Deleting any earlier copy means the workbook that gets opened is the one
                        // just downloaded.
                        if (File.Exists(savePath))
                        {
                            File.Delete(savePath);
                        }
                        // Only the file name is appended to the FTP host, so the directories in
                        // WJM are not part of the download URL.
                        string strPath = "ftp://" + ftpIp + "/" + strText;
                        FTPOperator.DownLoad(savePath, userName, userpwd, strPath);


                        LoadTemplateFile(savePath);

                    }
                }
                return strReportInfo;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
                return "";
            }

        }
        #endregion

        /// <summary>
        /// Opens the workbook through interop, passing Missing.Value for every optional argument.
        /// Failures are shown in a message box and swallowed, so OpenReport still returns the
        /// report XML and m_objBook or m_objSheet may keep their earlier values.
        /// </summary>
        private void LoadTemplateFile(string templateFile)
        {
            try
            {
                m_objBook = ((Microsoft.Office.Interop.Excel._Application)Globals.ThisAddIn.Application).Workbooks.Open(
                    templateFile, missing, missing, missing, missing, missing, missing, missing, missing, missing, missing, missing, missing, missing, missing);
                if (m_objBook == null)
                {
                    throw new Exception("打开模版文件出错");
                }
                m_objSheet = m_objBook.Worksheets.get_Item(1) as Microsoft.Office.Interop.Excel._Worksheet;
                // The sheet that is kept is the opened book's active sheet.
                m_objSheet = m_objBook.ActiveSheet as Microsoft.Office.Interop.Excel._Worksheet; 
            }
            catch(Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        #region 报表保存
        public string SaveReportInfo(string reportInfo)
        {
            return "";
        }
        #endregion

        #region 初始化初始化参数

        /// <summary>
        /// An empty BBID is replaced by a NewReport timestamp, and that value is both written to
        /// the file and returned.
        /// </summary>
        public string InitParameter(string XTID, string BBID, string SevIP, string Sevices, string Port, string FtpIP, string FtpUser, string FtpPwd, string DataSource)
        {
            string filename = ThisAddIn.InitParameterPath;

            if (BBID == "")
            {
                BBID = NewReport();
            }

            if (!File.Exists(filename))
            {
                // The skeleton contains all nine elements, so the Element lookups below find a
                // node for each one.
                string strxml = "<InitString>"
                                   + "\r\n" + "<XTID />"
                                   + "\r\n" + "<BBID />"
                                   + "\r\n" + "<ServeIP />"
                                   + "\r\n" + "<ServeID />"
                                   + "\r\n" + "<ServePort />"
                                   + "\r\n" + "<FtpIP />"
                                   + "\r\n" + "<FtpUser />"
                                   + "\r\n" + "<FtpPwd />"
                                   + "\r\n" + "<DataSource />"
                                   + "\r\n" + "</InitString>";

                File.AppendAllText(filename, strxml, Encoding.UTF8);
            }

            if (File.Exists(filename))
            {
                // An existing file must already contain every one of the nine elements. A missing
                // element makes Element return null, and setting Value then throws.
                XElement xElement = XElement.Load(filename);
                xElement.Element("XTID").Value = XTID;
                xElement.Element("BBID").Value = BBID;
                xElement.Element("ServeIP").Value = SevIP;
                xElement.Element("ServeID").Value = Sevices;
                xElement.Element("ServePort").Value = Port;
                xElement.Element("FtpIP").Value = FtpIP;
                xElement.Element("FtpUser").Value = FtpUser;
                xElement.Element("FtpPwd").Value = FtpPwd;
                xElement.Element("DataSource").Value = DataSource;
                xElement.Save(filename);
                // Starts a new Excel instance with no arguments and does not wait for it. The
                // Process object is not returned.
                Process pExcel = new Process();
                pExcel.StartInfo.FileName = "EXCEL.exe";

                pExcel.Start();

            }


            return BBID;
        }

        /// <summary>
        /// Returns HasExited. Any exception, such as querying a process that never started, is
        /// treated as closed and returns true.
        /// </summary>
        public bool IsProcessClose(Process p)
        {
            try
            {
                if (p.HasExited)    //判断该进程是否已经退出
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {

                return true;
            }
        }


        #endregion


        #endregion
    }
}
